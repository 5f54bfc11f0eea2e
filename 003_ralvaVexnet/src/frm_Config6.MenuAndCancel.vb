' Switches the tab control to the page numbered in a clicked menu button's name, showing that
' page's title and the button's image in the info label, and closes the form on cancel.
Partial Public Class frm_Config6
    Inherits System.Windows.Forms.Form

    Private Sub bnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnCancel.Click
        Me.Close()
    End Sub


    Private Sub MyMenu1_MenuButtonClicked(ByVal bn As System.Windows.Forms.Button) Handles MyMenu1.MenuButtonClicked

        lblInfo.Text = bn.Name & " | " & bn.Text
        lblInfo.Image = bn.Image
        Dim newTabPage As System.Windows.Forms.TabPage = Nothing

        ' The characters after the sixth form a one-based page number, so a suffix of 3 selects
        ' TabPages(2).
        Dim tabpageIndex As Integer = CInt(bn.Name.Substring(6))
        Select Case tabpageIndex
            Case 1 To 15
                newTabPage = TabControl1.TabPages(tabpageIndex - 1)

                lblInfo.Text = newTabPage.Text
            Case Else
                MessageBox.Show("implementation error")
        End Select
        Try


            TabControl1.SelectedTab = newTabPage
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
        MenuButtonClicked = True
    End Sub

End Class
