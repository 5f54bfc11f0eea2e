Imports System.IO

''' <summary>
''' The descriptions of the special variables. cDescription (StartMod) loads and saves them; each
''' item is one variable ("##" &amp; name) with its text. They are kept in the project folder, in
''' Description.csv, one "##name;text" line per variable (the callers put "-" for ";" in a text).
''' </summary>
Public Class Description

    Private Const FileName As String = "Description.csv"

    Public Property Name As String = String.Empty
    Public Property Description As String = String.Empty

    Private Function DescriptionFile() As String
        Return Path.Combine(MyProjectPath, FileName)
    End Function

    ''' <summary>
    ''' All stored descriptions; an empty list when the project folder has none.
    ''' </summary>
    Public Function LoadDescription() As List(Of Description)
        Dim lResult As New List(Of Description)
        Dim sFile As String = DescriptionFile()
        If Not File.Exists(sFile) Then Return lResult
        For Each sLine As String In File.ReadAllLines(sFile, System.Text.Encoding.UTF8)
            If String.IsNullOrEmpty(sLine) Then Continue For
            Dim iSep As Integer = sLine.IndexOf(";"c)
            If iSep < 0 Then
                lResult.Add(New Description With {.Name = sLine})
            Else
                lResult.Add(New Description With {.Name = sLine.Substring(0, iSep), .Description = sLine.Substring(iSep + 1)})
            End If
        Next
        Return lResult
    End Function

    ''' <summary>
    ''' Sets the text of one variable (adds it when new), writes the file and returns the whole list.
    ''' </summary>
    Public Function SaveDescription(ByVal sName As String, ByVal sText As String) As List(Of Description)
        Dim lResult As List(Of Description) = LoadDescription()
        Dim item As Description = lResult.Find(Function(d) d.Name = sName)
        If item Is Nothing Then
            item = New Description With {.Name = sName}
            lResult.Add(item)
        End If
        item.Description = If(sText, String.Empty)
        Dim lLines As New List(Of String)
        For Each d As Description In lResult
            lLines.Add(d.Name & ";" & d.Description.Replace(vbCrLf, " ").Replace(vbLf, " "))
        Next
        File.WriteAllLines(DescriptionFile(), lLines.ToArray, System.Text.Encoding.UTF8)
        Return lResult
    End Function

End Class
