' Stand-in for Janus.Windows.UI.StatusBar (part of the commercial Janus control library, not
' served by any registry): a status bar on the framework's StatusStrip whose panels show their
' text. Colours and styles are kept and change nothing.
Namespace Janus.Windows.UI.StatusBar

    ''' <summary>One text panel of the status bar.</summary>
    Public Class UIStatusBarPanel
        Inherits Component

        Friend ReadOnly Label As New ToolStripStatusLabel()
        Private mAutoSize As StatusBarPanelAutoSize = StatusBarPanelAutoSize.None
        Private mWidth As Integer = 100

        Public Sub New()
            Label.TextAlign = ContentAlignment.MiddleLeft
            Label.BorderSides = ToolStripStatusLabelBorderSides.Right
            ApplySize()
        End Sub

        Public Property Key As String = ""
        Public Property BorderColor As Color = Color.Empty
        Public Property ProgressBarValue As Integer

        Public Property Text As String
            Get
                Return Label.Text
            End Get
            Set(ByVal value As String)
                Label.Text = value
            End Set
        End Property

        Public Property AutoSize As StatusBarPanelAutoSize
            Get
                Return mAutoSize
            End Get
            Set(ByVal value As StatusBarPanelAutoSize)
                mAutoSize = value
                ApplySize()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return mWidth
            End Get
            Set(ByVal value As Integer)
                mWidth = value
                ApplySize()
            End Set
        End Property

        Private Sub ApplySize()
            Label.Spring = (mAutoSize = StatusBarPanelAutoSize.Spring)
            Label.AutoSize = (mAutoSize <> StatusBarPanelAutoSize.None)
            If mAutoSize = StatusBarPanelAutoSize.None Then Label.Width = mWidth
        End Sub
    End Class

    ''' <summary>The panels of a status bar, kept in step with the strip's labels.</summary>
    Public Class UIStatusBarPanelCollection
        Inherits System.Collections.ObjectModel.Collection(Of UIStatusBarPanel)

        Private ReadOnly mOwner As UIStatusBar

        Friend Sub New(ByVal owner As UIStatusBar)
            mOwner = owner
        End Sub

        Public Sub AddRange(ByVal panels As UIStatusBarPanel())
            If panels Is Nothing Then Exit Sub
            For Each p As UIStatusBarPanel In panels
                Add(p)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As UIStatusBarPanel)
            MyBase.InsertItem(index, item)
            mOwner.Items.Insert(index, item.Label)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            mOwner.Items.Remove(Me(index).Label)
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub ClearItems()
            For Each p As UIStatusBarPanel In Me
                mOwner.Items.Remove(p.Label)
            Next
            MyBase.ClearItems()
        End Sub
    End Class

    ''' <summary>A status bar docked at the bottom of its form.</summary>
    Public Class UIStatusBar
        Inherits StatusStrip

        Private ReadOnly mPanels As UIStatusBarPanelCollection

        Public Sub New()
            mPanels = New UIStatusBarPanelCollection(Me)
            SizingGrip = False
            ' A fixed height: with empty panels an auto-sized strip would shrink to nothing.
            AutoSize = False
            Height = 23
        End Sub

        Public Property OfficeColorScheme As Janus.Windows.UI.OfficeColorScheme
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        Public ReadOnly Property Panels As UIStatusBarPanelCollection
            Get
                Return mPanels
            End Get
        End Property
    End Class

End Namespace
