' Collects a variable name, refuses it if empty or already present in formSpecialVarList's GridEX2
' grid, and otherwise closes with DialogResult OK so the caller can read Variable. Set ModeCopy
' before calling Init, because SetLanguage reads it to choose the title.
Option Compare Text

Public Class frmNewVariable
	Private _ModeCopy As Boolean = False
	Public Sub New()
		InitializeComponent()
	End Sub

	Public Property ModeCopy() As Boolean
		Get
			Return _ModeCopy
		End Get
		Set(ByVal value As Boolean)
			_ModeCopy = value
		End Set
	End Property


    Public Sub Init()
        SetLanguage()
    End Sub


    Public ReadOnly Property Variable() As String
        Get
            Return txtVariable.Text
        End Get
    End Property

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click

		If String.IsNullOrEmpty(txtVariable.Text) Then
			MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.NoValidValue), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
			Exit Sub
		End If

		For i As Integer = 0 To formSpecialVarList.GridEX2.RowCount - 1
			Dim Row As Janus.Windows.GridEX.GridEXRow = formSpecialVarList.GridEX2.GetRow(i)

			If Row Is Nothing = True Then
				Exit Sub
			End If

			' Both sides are lowercased, so an entry "Total" is rejected when the grid already
			' holds "total".
			If Row.Cells("Variable").Value.ToString.ToLower = txtVariable.Text.ToLower Then
				MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.VarAlreadyExist), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
				Exit Sub
			End If
		Next

		' The dialog only returns OK after both checks pass; Cancel leaves the result unset here.
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

    Private Sub SetLanguage()
        Me.Text = "New Variable"
        If ModeCopy = True Then Me.Text = "Copy Variable"
        btnCancel.Text = "Cancel"
        btnCreate.Text = "OK"

        Label1.Text = "Variable-Name"


        ' The English texts above are the defaults, so any language other than German keeps them,
        ' and German overrides them.
        If gSettings.UserLanguage.ToLower.StartsWith("en") Then
            'english
            'Nothing to add
        ElseIf gSettings.UserLanguage.ToLower.StartsWith("de") Then
            'german
            Me.Text = "Neue Variable"
            If ModeCopy = True Then Me.Text = "Variable kopieren"
            btnCancel.Text = "Abbrechen"
            btnCreate.Text = "OK"

            Label1.Text = "Variablen-Name"
        End If
    End Sub
End Class
