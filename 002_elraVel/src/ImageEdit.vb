Imports System.IO

''' <summary>
''' The editors' "insertlocalpicture" dialog: picks a picture on this computer, copies it into the
''' project's images folder and inserts an &lt;img&gt; for it into the editor of the current view.
''' </summary>
Public Class ImageEdit

    Private Sub ImageEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If StartMod.gSettings.UserLanguage.ToLower.StartsWith("de") Then
            Me.Text = "Bild einfügen"
            lblFile.Text = "Bild:"
            lblAlt.Text = "Alternativtext:"
            btnOK.Text = "Einfügen"
            btnCancel.Text = "Abbrechen"
        Else
            Me.Text = "Insert picture"
            lblFile.Text = "Picture:"
            lblAlt.Text = "Alternative text:"
            btnOK.Text = "Insert"
            btnCancel.Text = "Cancel"
        End If
        ' OK stays disabled until txtFile names an existing file that loads as an image.
        btnOK.Enabled = False
    End Sub

    ''' <summary>
    ''' The folder the pictures of the project are kept in.
    ''' </summary>
    Public Shared Function ProjectImageFolder() As String
        ' A set Imagefolder takes precedence; otherwise the folder is "images" under
        ' MyProjectPath.
        If Not String.IsNullOrEmpty(Imagefolder) Then Return Imagefolder
        Return Path.Combine(MyProjectPath, "images")
    End Function

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using ofd As New OpenFileDialog
            ' The second filter entry lets any file be chosen. txtFile_TextChanged disables OK
            ' when that file does not load as an image.
            ofd.Filter = "Images (*.png;*.jpg;*.jpeg;*.gif;*.bmp)|*.png;*.jpg;*.jpeg;*.gif;*.bmp|*.*|*.*"
            If ofd.ShowDialog(Me) = DialogResult.OK Then
                txtFile.Text = ofd.FileName
            End If
        End Using
    End Sub

    Private Sub txtFile_TextChanged(sender As Object, e As EventArgs) Handles txtFile.TextChanged
        btnOK.Enabled = File.Exists(txtFile.Text)
        ' The old preview is disposed before a new one is loaded, so its bitmap is released at
        ' once rather than at garbage collection.
        If PictureBox1.Image IsNot Nothing Then
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
        End If
        If btnOK.Enabled Then
            Try
                ' Image.FromStream needs its stream for the image's lifetime. Copying it into a
                ' new Bitmap lets the stream, and the lock on the file, close with the Using.
                Using fs As New FileStream(txtFile.Text, FileMode.Open, FileAccess.Read)
                    PictureBox1.Image = New Bitmap(Image.FromStream(fs))
                End Using
            Catch ex As Exception
                ' A file that exists but cannot be read as an image disables OK again.
                btnOK.Enabled = False
            End Try
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            ' If copying or reading the picture throws, nothing is inserted and the dialog stays
            ' open with the error shown.
            Dim sHtml As String = InsertPicture(txtFile.Text, txtAlt.Text)
            ' StartMod.myCurrentViewForm decides which editor receives the tag; any view other
            ' than special or template goes to htmlEd.
            Select Case StartMod.myCurrentViewForm
                Case myCurrentViewFormEnum.SpecialView
                    formSpecialVar.Editor.EditInsertHtml(sHtml)
                Case myCurrentViewFormEnum.TemplateView
                    TemplatehtmlEd.Editor.EditInsertHtml(sHtml)
                    TemplatehtmlEd.ChangesDone = True
                Case Else
                    htmlEd.Editor.EditInsertHtml(sHtml)
                    htmlEd.ChangesDone = True
            End Select
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the picture into the images folder (replacing one of the same name) and returns the
    ''' &lt;img&gt; tag for it, its path relative to the project folder.
    ''' </summary>
    Public Shared Function InsertPicture(ByVal sourceFile As String, ByVal altText As String) As String
        Dim sFolder As String = ProjectImageFolder()
        If Not Directory.Exists(sFolder) Then Directory.CreateDirectory(sFolder)
        Dim sName As String = Path.GetFileName(sourceFile)
        Dim sTarget As String = Path.Combine(sFolder, sName)
        ' Full paths are compared so that no copy is made when the picture already lies in the
        ' images folder.
        If Not String.Equals(Path.GetFullPath(sourceFile), Path.GetFullPath(sTarget), StringComparison.OrdinalIgnoreCase) Then
            File.Copy(sourceFile, sTarget, True)
        End If
        Dim sSrc As String = sName
        Dim sFull As String = Path.GetFullPath(sFolder)
        ' Trimming and re-adding the separator gives exactly one at the end, so a sibling such as
        ' C:\P2 does not count as inside C:\P.
        Dim sProject As String = Path.GetFullPath(MyProjectPath).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        If sFull.StartsWith(sProject, StringComparison.OrdinalIgnoreCase) Then
            ' Example: project C:\P, folder C:\P\images, file a.png gives sProject "C:\P\", sFull
            ' "C:\P\images" and src "images/a.png".
            sSrc = sFull.Substring(sProject.Length).Replace(Path.DirectorySeparatorChar, "/"c) & "/" & sName
        Else
            sSrc = "file:///" & sTarget.Replace("\", "/")
        End If
        Dim sWidthHeight As String = String.Empty
        ' Width and height are read from the copied file, in pixels, and written into the tag.
        Using fs As New FileStream(sTarget, FileMode.Open, FileAccess.Read)
            Using img As Image = Image.FromStream(fs)
                sWidthHeight = " width=""" & img.Width.ToString & """ height=""" & img.Height.ToString & """"
            End Using
        End Using
        ' The alt text is HTML-encoded, so a quote or "<" in it stays inside the attribute.
        Return "<img src=""" & sSrc & """ alt=""" & System.Net.WebUtility.HtmlEncode(altText) & """ border=""0""" & sWidthHeight & ">"
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
