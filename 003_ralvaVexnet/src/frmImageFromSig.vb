''' <summary>
''' Previews an HTML signature rendered to a bitmap and cropped by four left/top/width/height
''' values, and edits those values as a local copy of the ones held on the form cf. Load copies cf's
''' values into this form's boxes. Once loading is done, any edit sets SomeChanged and enables
''' Apply. Apply, or a confirmed Back, writes the values back to cf. A separate button renders the
''' URL at 2000x2000, crops it and saves a JPEG into an Images folder under PathForOpen.
''' </summary>
Public Class frmImageFromSig

	Private SomeChanged As Boolean = False
	Private StartupComplete As Boolean = False

	Private Sub frmConfigure_EWS_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
		' Disposing this form, however it was closed, hides cf's configuration panel.
		If cf.pnlConfig.Visible Then
			cf.pnlConfig.Visible = False
		End If
	End Sub

	Private Sub navigateLinkLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles navigateLinkLabel.LinkClicked
		Dim Conv As New HtmlToBitmapConverter
		Try
			' The preview renders at the form's own size. The image is shown uncropped first, so
			' if a crop box holds non-numeric text, the implicit conversion below throws, the
			' uncropped image stays visible and the message box reports the error.
			Dim image As Bitmap = Conv.Render(New System.Uri(urlTextBox.Text), Me.Size)
			pictureBox.Image = image

			Dim left As Integer = tbifsleft.Text
			Dim top As Integer = tbifstop.Text
			Dim width As Integer = tbifswidth.Text
			Dim height As Integer = tbifsheight.Text

			pictureBox.Image = CropBitmap(image, left, top, width, height)

		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
		End Try
	End Sub

	Private Sub bnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bnBack.Click
		BackButton()
	End Sub

	''' <summary>
	''' The changes prompt appears only after an edit, in German when INI_Language starts with "de".
	''' Answering No discards the local values. cf.CheckButtonState runs and the form closes in
	''' every case.
	''' </summary>
	Public Sub BackButton()
		If SomeChanged Then
			Dim result As DialogResult
			If mySettings.INI_Language.ToLower.StartsWith("de") Then
				result = MessageBox.Show("Sollen die Änderungen übernommen werden?", "Frage", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
			Else
				result = MessageBox.Show("Apply the changes you made?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
			End If
			If result = DialogResult.Yes Then
				cf.tbifsleft.Text = tbifsleft.Text
				cf.tbifstop.Text = tbifstop.Text
				cf.tbifswidth.Text = tbifswidth.Text
				cf.tbifsheight.Text = tbifsheight.Text
			End If
		End If
		cf.CheckButtonState()
		Me.Close()
	End Sub

	Private Sub bnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bnCancel.Click
		Me.Close()
	End Sub

	Private Sub bnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bnApply.Click
		cf.tbifsleft.Text = tbifsleft.Text
		cf.tbifstop.Text = tbifstop.Text
		cf.tbifswidth.Text = tbifswidth.Text
		cf.tbifsheight.Text = tbifsheight.Text
		Me.Close()
	End Sub

	Private Sub frmImageFromSig_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		' Setting these Text values fires the TextChanged handler, but StartupComplete is still
		' False, so the copies are not counted as edits. StartupComplete must be set last for this
		' to hold.
		tbifsleft.Text = cf.tbifsleft.Text
		tbifstop.Text = cf.tbifstop.Text
		tbifswidth.Text = cf.tbifswidth.Text
		tbifsheight.Text = cf.tbifsheight.Text
		Setlanguage()
		SomeChanged = False
		StartupComplete = True
	End Sub

	Private Sub Setlanguage()
		If mySettings.INI_Language.ToLower.StartsWith("de") Then
			Me.Text = "Signatur als Grafik - Testform"
			Me.bnCancel.Text = "Abbrechen"
			Me.bnApply.Text = "Übernehmen"
		Else
			Me.Text = "Signature to image - Testform"
			Me.bnCancel.Text = "Cancel"
			Me.bnApply.Text = "Apply"
		End If
	End Sub

	''' <summary>
	''' One handler covers all four crop boxes, and each keystroke after load marks the form as
	''' changed.
	''' </summary>
	Private Sub tbifstop_TextChanged(sender As Object, e As EventArgs) Handles tbifsheight.TextChanged, _
			tbifswidth.TextChanged, _
			tbifstop.TextChanged, _
			tbifsleft.TextChanged
		If StartupComplete Then
			SomeChanged = True
			CheckButtonState()
		End If
	End Sub

	Private Sub CheckButtonState()
		If SomeChanged Then
			bnApply.Enabled = True
		Else
			bnApply.Enabled = False
		End If
	End Sub

	Private Sub bnSelDBPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnSelDBPath.Click
		Dim OpenFileDialog1 As New OpenFileDialog
		OpenFileDialog1.Filter = "HTM-Dateien (*.htm)|*.htm|Alle Dateien (*.*)|*.*"
		OpenFileDialog1.FilterIndex = 1
		OpenFileDialog1.InitialDirectory = PathForOpen
		OpenFileDialog1.Title = "Testcenter Image-Vorschau"
		OpenFileDialog1.Multiselect = False
		Dim result As DialogResult = OpenFileDialog1.ShowDialog
		If result = DialogResult.OK Then
			Me.urlTextBox.Text = "file://" & OpenFileDialog1.FileName.Replace("\", "/")
		End If
	End Sub

	Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
		Try
			Dim Conv As New HtmlToBitmapConverter
			Dim s As System.Drawing.Size
			' The export renders on a fixed 2000x2000 canvas rather than the form size used by the
			' preview.
			s.Width = 2000
			s.Height = 2000
			Dim dba As String = urlTextBox.Text
			Dim image As Bitmap = Conv.Render(New System.Uri(dba), s)

			' A failed crop is logged only in DebugMode, and the uncropped image is then saved
			' instead.
			Try
				image = CropBitmap(image, CInt(tbifsleft.Text), CInt(tbifstop.Text), CInt(tbifswidth.Text), CInt(tbifsheight.Text))
			Catch ex As Exception
				If DebugMode Then WriteToEventLog("ERROR in CropBitmap: " + ex.ToString, EventLogEntryType.[Error])
			End Try

			Dim A As String = System.IO.Path.Combine(PathForOpen, "Images")
			If Not System.IO.Directory.Exists(A) Then
				System.IO.Directory.CreateDirectory(A)
			End If
			'Export Grafik
			Dim myEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
			Dim myEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)
			Dim myEncoderParameter As System.Drawing.Imaging.EncoderParameter

			Dim myImageCodecInfo As System.Drawing.Imaging.ImageCodecInfo = GetEncoder(System.Drawing.Imaging.ImageFormat.Jpeg)

			' Val takes the leading number of the setting, so "85" gives quality 85 and
			' non-numeric text gives 0.
			myEncoderParameter = New System.Drawing.Imaging.EncoderParameter(myEncoder, CLng(Val(mySettings.INI_PicxQuality)))
			myEncoderParameters.Param(0) = myEncoderParameter
			' The file name is fixed, so each export overwrites the previous file.
			image.Save(System.IO.Path.Combine(A, "ifs_@@sAMAccountName.jpg"), myImageCodecInfo, myEncoderParameters)
		Catch ex As Exception
			If DebugMode Then WriteToEventLog("ERROR in SignatureToImage: " + ex.ToString, EventLogEntryType.[Error])
		End Try
	End Sub

	''' <summary>
	''' Scans the installed decoder list for an entry whose FormatID equals the format's Guid and
	''' returns the first match, or Nothing when none matches.
	''' </summary>
	Private Function GetEncoder(ByVal format As System.Drawing.Imaging.ImageFormat) As System.Drawing.Imaging.ImageCodecInfo

		Dim codecs As System.Drawing.Imaging.ImageCodecInfo() = System.Drawing.Imaging.ImageCodecInfo.GetImageDecoders()

		Dim codec As System.Drawing.Imaging.ImageCodecInfo
		For Each codec In codecs
			If codec.FormatID = format.Guid Then
				Return codec
			End If
		Next codec
		Return Nothing

	End Function 'GetEncoder
End Class
