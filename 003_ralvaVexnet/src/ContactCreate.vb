''' <summary>
''' Pushes signature files from the local save folder to the mail server's template store, or
''' removes them, through one clsWebService session shared in garbeLor.cWS. Both handlers first make
''' sure that session exists and, when INI_DeleteOtherSignatures is set, pass "*.*" to
''' Service_Template_Delete_Single. They then walk the .htm and .txt files in garbeLor.PathForSave.
''' SetContactHandler deletes and re-creates each template by file name and also uploads the
''' per-user settings file, while DeleteContactHandler only deletes. Any exception ends the run and
''' is written to the event log.
''' </summary>
Module ContactCreate
    Public Sub SetContactHandler()
        Try
            Dim bGoAheadAndProcess As Boolean = True
            ' The session is built only once and kept in garbeLor.cWS. Later calls reuse it and
            ' skip InitSession2010.
            If garbeLor.cWS Is Nothing Then
                Dim UserExchangeAccount As String = clsReplacements.ReplaceTxTVariable(garbeLor.mySettings.INI_UserExchangeAccount, garbeLor.CurrentUser, garbeLor.mySettings)
                Dim sPassWord As String = PassWordEnCrypt(garbeLor.mySettings.INI_ExchangeServerPass)

                garbeLor.cWS = New clsWebService(garbeLor.mySettings.INI_ExchangeServerUser, sPassWord, garbeLor.mySettings.INI_ExchangeServerDomain, False)
                If Not garbeLor.cWS Is Nothing Then
                    bGoAheadAndProcess = garbeLor.cWS.InitSession2010(garbeLor.mySettings.INI_Protocol, garbeLor.mySettings.INI_ExchangeServer, UserExchangeAccount)
                    ' Clearing cWS when initialisation fails makes the next call build and
                    ' initialise a new session instead of keeping one that never started.
                    If Not bGoAheadAndProcess Then garbeLor.cWS = Nothing
                End If
            End If

            If Not garbeLor.cWS Is Nothing Then
                If bGoAheadAndProcess Then
                    Dim bSuccess As Boolean = False
                    If garbeLor.mySettings.INI_DeleteOtherSignatures Then
                        garbeLor.cWS.Service_Template_Delete_Single("*.*")
                    End If
                    Dim di As New IO.DirectoryInfo(garbeLor.PathForSave)
                    '1. htm Dateien 
                    Dim diar1 As IO.FileInfo() = di.GetFiles("*.htm")
                    For i As Integer = 0 To diar1.Length - 1
                        ' Only .htm content goes through ReplacePictureInHTM before upload; the
                        ' .txt files below are sent exactly as read.
                        Dim sHTM As String = OpenFile(diar1(i).FullName)

                        'Bild gleich in Textdatei ersetzen
                        sHTM = garbeLor.ReplacePictureInHTM(sHTM)

                        ' Create runs only if deleting the same name reports success, so a failed
                        ' delete leaves that template unchanged. bSuccess is overwritten for each
                        ' file, and a failure does not stop the loop.
                        bSuccess = garbeLor.cWS.Service_Template_Delete_Single(diar1(i).Name)
                        If bSuccess Then
                            bSuccess = garbeLor.cWS.Service_Template_Create(diar1(i).Name, sHTM)
                        End If
                    Next
                    'and 2. textfiles
                    Dim diar2 As IO.FileInfo() = di.GetFiles("*.txt")
                    For i As Integer = 0 To diar2.Length - 1

                        Dim sHTM As String = OpenFile(diar2(i).FullName)

                        bSuccess = garbeLor.cWS.Service_Template_Delete_Single(diar2(i).Name)
                        If bSuccess Then
                            bSuccess = garbeLor.cWS.Service_Template_Create(diar2(i).Name, sHTM)
                        End If
                    Next

                    'es gibt für outlook 2010 noch die settings.xml, die auch verteilt werden muss
                    di = New IO.DirectoryInfo(garbeLor.PathForSave)
                    ' The local file is named after the account, as in <sAMAccountName>.xml, but
                    ' it is stored on the server under the fixed name settings.xml, so the
                    ' server-side name does not depend on the user.
                    diar1 = di.GetFiles(garbeLor.CurrentUser.sAMAccountName & ".xml")
                    For i As Integer = 0 To diar1.Length - 1
                        Dim sXML As String = OpenFile(diar1(i).FullName)

                        'Bild gleich in Textdatei ersetzen
                        sXML = garbeLor.ReplacePictureInHTM(sXML)

                        bSuccess = garbeLor.cWS.Service_Template_Delete_Single("settings.xml")
                        If bSuccess Then
                            bSuccess = garbeLor.cWS.Service_Template_Create("settings.xml", sXML)
                        End If
                    Next

                End If
            End If
        Catch ex As Exception
            ' An exception ends the remaining uploads, and templates already created are not
            ' rolled back here.
            WriteToEventLog("Error in SetContact: " & ex.Message, EventLogEntryType.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same session setup and wildcard delete as SetContactHandler, but for each local
    ''' .htm and .txt file it only deletes the template of that name. settings.xml is not touched,
    ''' and the individual delete results are ignored.
    ''' </summary>
    Public Sub DeleteContactHandler()
        Try
            Dim bGoAheadAndProcess As Boolean = True
            If garbeLor.cWS Is Nothing Then
                Dim UserExchangeAccount As String = clsReplacements.ReplaceTxTVariable(garbeLor.mySettings.INI_UserExchangeAccount, garbeLor.CurrentUser, garbeLor.mySettings)
                Dim sPassWord As String = PassWordEnCrypt(garbeLor.mySettings.INI_ExchangeServerPass)

                garbeLor.cWS = New clsWebService(garbeLor.mySettings.INI_ExchangeServerUser, sPassWord, garbeLor.mySettings.INI_ExchangeServerDomain, False)
                If Not garbeLor.cWS Is Nothing Then
                    bGoAheadAndProcess = garbeLor.cWS.InitSession2010(garbeLor.mySettings.INI_Protocol, garbeLor.mySettings.INI_ExchangeServer, UserExchangeAccount)
                    If Not bGoAheadAndProcess Then garbeLor.cWS = Nothing
                End If
            End If

            If Not garbeLor.cWS Is Nothing Then
                If bGoAheadAndProcess Then
                    If garbeLor.mySettings.INI_DeleteOtherSignatures Then
                        garbeLor.cWS.Service_Template_Delete_Single("*.*")
                    End If
                    Dim di As New IO.DirectoryInfo(garbeLor.PathForSave)
                    '1. htm Dateien 
                    Dim diar1 As IO.FileInfo() = di.GetFiles("*.htm")
                    For i As Integer = 0 To diar1.Length - 1
                        garbeLor.cWS.Service_Template_Delete_Single(diar1(i).Name)
                    Next
                    'and 2. textfiles
                    Dim diar2 As IO.FileInfo() = di.GetFiles("*.txt")
                    For i As Integer = 0 To diar2.Length - 1
                        garbeLor.cWS.Service_Template_Delete_Single(diar2(i).Name)
                    Next
                End If
            End If
        Catch ex As Exception
            ' The message prefix is the same one SetContactHandler uses, so event log entries do
            ' not show which handler failed.
            WriteToEventLog("Error in SetContact: " & ex.Message, EventLogEntryType.Error)
        End Try

    End Sub
End Module
