''' <summary>
''' The side menu of the configuration dialog: one button for each settings page, a counter label
''' on each button, an info line at the bottom, and a button at the top that folds the menu to
''' its minimized width.
''' </summary>
Public Class MyMenu

    Public Enum myViewMode
        DefaultView
        ExpertView
    End Enum

    ''' <summary>
    ''' Raised with the button that was clicked; its name ends in the page number.
    ''' </summary>
    Public Event MenuButtonClicked(ByVal bn As System.Windows.Forms.Button)
    ''' <summary>
    ''' Raised after the menu was folded or opened.
    ''' </summary>
    Public Event MenuResized(ByVal isMinimized As Boolean)

    Private m_DefaultWidth As Integer = 280
    Private m_MinimizedWidth As Integer = 40
    Private m_IsMinimized As Boolean = False
    Private m_ViewMode As myViewMode = myViewMode.DefaultView
    Private m_LabelsVisible As Boolean = True
    Private m_ShownButtons As Integer = 15
    ''' <summary>
    ''' The texts UpdateButtons gave, by button name.
    ''' </summary>
    Private m_Texts As New Dictionary(Of String, String)

    Public Property DefaultWidth As Integer
        Get
            Return m_DefaultWidth
        End Get
        Set(value As Integer)
            m_DefaultWidth = value
            If Not m_IsMinimized Then Me.Width = value
        End Set
    End Property

    Public Property MinimizedWidth As Integer
        Get
            Return m_MinimizedWidth
        End Get
        Set(value As Integer)
            m_MinimizedWidth = value
            If m_IsMinimized Then Me.Width = value
        End Set
    End Property

    ''' <summary>
    ''' Folds the menu to MinimizedWidth, where only the button images show, or opens it to
    ''' DefaultWidth.
    ''' </summary>
    Public Property IsMinimized As Boolean
        Get
            Return m_IsMinimized
        End Get
        Set(value As Boolean)
            Dim bChanged As Boolean = (value <> m_IsMinimized)
            m_IsMinimized = value
            If value Then
                Me.Width = m_MinimizedWidth
                bnToggle.Text = "»"
            Else
                Me.Width = m_DefaultWidth
                bnToggle.Text = "«"
            End If
            ShowButtonTexts()
            ShowLabels()
            lblInfo.Visible = Not value
            If bChanged Then RaiseEvent MenuResized(value)
        End Set
    End Property

    Public Property ViewMode As myViewMode
        Get
            Return m_ViewMode
        End Get
        Set(value As myViewMode)
            m_ViewMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shows the counter labels on the buttons.
    ''' </summary>
    Public Sub LabelsShow()
        m_LabelsVisible = True
        ShowLabels()
    End Sub

    ''' <summary>
    ''' Hides the counter labels on the buttons.
    ''' </summary>
    Public Sub LabelsHide()
        m_LabelsVisible = False
        ShowLabels()
    End Sub

    ''' <summary>
    ''' Gives each named button its text. Buttons not in the list are hidden.
    ''' </summary>
    Public Sub UpdateButtons(ByVal lstButtonDesc As List(Of clsButtonDescription))
        m_ShownButtons = 0
        For Each bn As System.Windows.Forms.Button In MenuButtons()
            Dim desc As clsButtonDescription = lstButtonDesc.Find(Function(d) d.ButtonName = bn.Name)
            If desc Is Nothing Then
                bn.Visible = False
            Else
                m_Texts(bn.Name) = desc.Text
                bn.Visible = True
                m_ShownButtons += 1
            End If
        Next
        ShowButtonTexts()
        FitButtons()
    End Sub

    ''' <summary>
    ''' The folded menu is too narrow for the texts: each button then shows its page number.
    ''' </summary>
    Private Sub ShowButtonTexts()
        For Each bn As System.Windows.Forms.Button In MenuButtons()
            If m_IsMinimized Then
                bn.Text = bn.Name.Substring(6)
            ElseIf m_Texts.ContainsKey(bn.Name) Then
                bn.Text = m_Texts(bn.Name)
            End If
        Next
    End Sub

    Private Function MenuButtons() As List(Of System.Windows.Forms.Button)
        Return New List(Of System.Windows.Forms.Button) From {Button1, Button2, Button3, Button4, Button5, Button6, Button7, Button8, Button9, Button10, Button11, Button12, Button13, Button14, Button15}
    End Function

    Private Function MenuLabels() As List(Of System.Windows.Forms.Label)
        Return New List(Of System.Windows.Forms.Label) From {Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10, Label11, Label12, Label13, Label14, Label15}
    End Function

    ''' <summary>
    ''' Shares the height of the button panel among the shown buttons, so every page button is
    ''' in view; a button is at most three lines of the menu font high. When even the smallest
    ''' height does not fit, the panel scrolls.
    ''' </summary>
    Private Sub FitButtons()
        ' Visible reads False while the menu itself is not shown yet, so the count comes from
        ' UpdateButtons.
        Dim iCount As Integer = m_ShownButtons
        If iCount = 0 Then Return
        Dim iHeight As Integer = Math.Min(Me.Font.Height * 3, pnlButtons.ClientSize.Height \ iCount)
        iHeight = Math.Max(iHeight, Me.Font.Height + 4)
        For Each bn As System.Windows.Forms.Button In MenuButtons()
            bn.Height = iHeight
        Next
    End Sub

    Private Sub pnlButtons_Resize(sender As Object, e As EventArgs) Handles pnlButtons.Resize
        FitButtons()
    End Sub

    Private Sub ShowLabels()
        For Each lbl As System.Windows.Forms.Label In MenuLabels()
            lbl.Visible = m_LabelsVisible AndAlso Not m_IsMinimized
        Next
    End Sub

    Private Sub MenuButton_Click(sender As Object, e As EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click, Button5.Click, Button6.Click, Button7.Click, Button8.Click, Button9.Click, Button10.Click, Button11.Click, Button12.Click, Button13.Click, Button14.Click, Button15.Click
        Dim bn As System.Windows.Forms.Button = CType(sender, System.Windows.Forms.Button)
        ' The clicked button stays marked until another one is clicked.
        For Each b As System.Windows.Forms.Button In MenuButtons()
            If b Is bn Then
                b.BackColor = Color.LightSteelBlue
            Else
                b.BackColor = Color.Transparent
            End If
        Next
        RaiseEvent MenuButtonClicked(bn)
    End Sub

    ''' <summary>
    ''' A click on a counter label counts as a click on its button.
    ''' </summary>
    Private Sub MenuLabel_Click(sender As Object, e As EventArgs) Handles Label1.Click, Label2.Click, Label3.Click, Label4.Click, Label5.Click, Label6.Click, Label7.Click, Label8.Click, Label9.Click, Label10.Click, Label11.Click, Label12.Click, Label13.Click, Label14.Click, Label15.Click
        Dim bn As System.Windows.Forms.Button = TryCast(CType(sender, Control).Parent, System.Windows.Forms.Button)
        If bn IsNot Nothing Then bn.PerformClick()
    End Sub

    Private Sub bnToggle_Click(sender As Object, e As EventArgs) Handles bnToggle.Click
        IsMinimized = Not IsMinimized
    End Sub

End Class
