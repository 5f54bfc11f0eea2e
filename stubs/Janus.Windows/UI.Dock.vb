' Stand-in for Janus.Windows.UI and Janus.Windows.UI.Dock (part of the commercial Janus control
' library, not served by any registry): docking panels on plain Windows Forms panels.
' - UIPanelManager docks the panels the designer adds to it, from the AddDockPanelInfo calls
'   (applied at EndInit, when every panel property is set). Floating infos are kept, not used.
' - UIPanel shows a caption (when it stands alone) over its InnerContainer, which hosts the
'   controls put into it.
' - UIPanelGroup shows one panel at a time: an Outlook-style navigation group has one button per
'   open panel at its bottom and the selected panel's caption on top; a standard group shows its
'   open panels as tabs on top. Closed panels have no button/tab; disabled panels a disabled one.
' - Activate() opens a panel and selects it in its group; Closed hides a stand-alone panel. The
'   form's designer puts the top-level panels on the form itself.
Namespace Janus.Windows.UI

    Public Enum InheritableBoolean
        [False] = 2
    End Enum

    Public Enum OfficeColorScheme
        Gray = 1
        System = 2
    End Enum

    Public Enum VisualStyle
        OfficeXP = 2
        Office2010 = 5
    End Enum

End Namespace

Namespace Janus.Windows.UI.Dock

    Public Enum PanelGroupStyle
        Standard = 0
        OutlookNavigationBar = 1
    End Enum

    Public Enum PanelDockStyle
        Left = 1
        Right = 2
        Top = 3
        Fill = 5
    End Enum

    Public Enum DockingStyleMode
        Office2010 = 2
    End Enum

    ''' <summary>The panels of a manager or a group.</summary>
    Public Class UIPanelCollection
        Inherits System.Collections.ObjectModel.Collection(Of UIPanelBase)

        Private ReadOnly mAdded As Action(Of UIPanelBase)
        Private ReadOnly mRemoved As Action(Of UIPanelBase)

        Friend Sub New(ByVal added As Action(Of UIPanelBase), ByVal removed As Action(Of UIPanelBase))
            mAdded = added
            mRemoved = removed
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As UIPanelBase)
            MyBase.InsertItem(index, item)
            If mAdded IsNot Nothing Then mAdded(item)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Dim item As UIPanelBase = Me(index)
            MyBase.RemoveItem(index)
            If mRemoved IsNot Nothing Then mRemoved(item)
        End Sub
    End Class

    ''' <summary>What is common to a panel and a group of panels.</summary>
    Public MustInherit Class UIPanelBase
        Inherits Control
        Implements ISupportInitialize

        Private mClosed As Boolean
        Private mCaptionVisible As InheritableBoolean
        Private mImage As Image
        Friend ParentGroup As UIPanelGroup
        Friend Weight As Integer = -1
        Protected InitCount As Integer

        Public Property Id As Guid = Guid.NewGuid()

        Public Property CaptionVisible As InheritableBoolean
            Get
                Return mCaptionVisible
            End Get
            Set(ByVal value As InheritableBoolean)
                mCaptionVisible = value
                OnCaptionChanged()
            End Set
        End Property

        Public Property Image As Image
            Get
                Return mImage
            End Get
            Set(ByVal value As Image)
                mImage = value
                OnCaptionChanged()
            End Set
        End Property

        ''' <summary>A closed panel is hidden; opening it shows it again.</summary>
        Public Property Closed As Boolean
            Get
                Return mClosed
            End Get
            Set(ByVal value As Boolean)
                If mClosed = value Then Exit Property
                mClosed = value
                If ParentGroup IsNot Nothing Then
                    ParentGroup.RefreshPanels()
                Else
                    Visible = Not value
                End If
            End Set
        End Property

        ''' <summary>Opens the panel and brings it to the front of its group.</summary>
        Public Sub Activate()
            Closed = False
            If ParentGroup IsNot Nothing Then
                ParentGroup.SelectedPanel = TryCast(Me, UIPanel)
                ParentGroup.Activate()
            Else
                Visible = True
            End If
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            OnCaptionChanged()
        End Sub

        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e)
            If ParentGroup IsNot Nothing Then ParentGroup.RefreshPanels()
        End Sub

        Friend Overridable Sub OnCaptionChanged()
            If ParentGroup IsNot Nothing Then ParentGroup.RefreshPanels()
        End Sub

        Friend ReadOnly Property IsCaptionShown As Boolean
            Get
                Return mCaptionVisible <> InheritableBoolean.False AndAlso ParentGroup Is Nothing
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            InitCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If InitCount > 0 Then InitCount -= 1
            If InitCount = 0 Then OnEndInit()
        End Sub

        Protected Overridable Sub OnEndInit()
        End Sub
    End Class

    ''' <summary>The area of a panel that holds its controls.</summary>
    Public Class UIPanelInnerContainer
        Inherits Panel
    End Class

    ''' <summary>A dockable panel: a caption line over its inner container.</summary>
    Public Class UIPanel
        Inherits UIPanelBase

        Private mInner As UIPanelInnerContainer
        Private ReadOnly mCaption As New Label()

        Public Sub New()
            mCaption.Dock = DockStyle.Top
            mCaption.Height = 22
            mCaption.TextAlign = ContentAlignment.MiddleLeft
            mCaption.ImageAlign = ContentAlignment.MiddleLeft
            mCaption.BackColor = SystemColors.ActiveCaption
            mCaption.ForeColor = SystemColors.ActiveCaptionText
            mCaption.Padding = New Padding(4, 0, 0, 0)
            Controls.Add(mCaption)
            UpdateCaption()
        End Sub

        Public Property InnerContainer As UIPanelInnerContainer
            Get
                Return mInner
            End Get
            Set(ByVal value As UIPanelInnerContainer)
                If mInner Is value Then Exit Property
                If mInner IsNot Nothing AndAlso Controls.Contains(mInner) Then Controls.Remove(mInner)
                mInner = value
                If mInner IsNot Nothing Then
                    mInner.Dock = DockStyle.Fill
                    Controls.Add(mInner)
                    mInner.BringToFront()
                End If
            End Set
        End Property

        Friend Overrides Sub OnCaptionChanged()
            UpdateCaption()
            MyBase.OnCaptionChanged()
        End Sub

        Friend Sub UpdateCaption()
            If mCaption Is Nothing Then Exit Sub
            mCaption.Text = If(Image IsNot Nothing, "      ", "") & Text
            mCaption.Image = Image
            mCaption.Visible = IsCaptionShown
        End Sub
    End Class

    ''' <summary>A group of panels that shows one of them at a time.</summary>
    Public Class UIPanelGroup
        Inherits UIPanelBase

        Private ReadOnly mPanels As UIPanelCollection
        Private ReadOnly mHeader As New Label()
        Private ReadOnly mTabs As New ToolStrip()
        Private ReadOnly mButtons As New ToolStrip()
        Private mSelected As UIPanel
        Private mGroupStyle As PanelGroupStyle
        Private mRefreshing As Boolean

        Public Sub New()
            mPanels = New UIPanelCollection(AddressOf PanelAdded, AddressOf PanelRemoved)
            mHeader.Dock = DockStyle.Top
            mHeader.Height = 26
            mHeader.TextAlign = ContentAlignment.MiddleLeft
            mHeader.Font = New Font(SystemFonts.DefaultFont.FontFamily, 10.0!, FontStyle.Bold)
            mHeader.BackColor = SystemColors.ActiveCaption
            mHeader.ForeColor = SystemColors.ActiveCaptionText
            mTabs.Dock = DockStyle.Top
            mTabs.GripStyle = ToolStripGripStyle.Hidden
            mButtons.Dock = DockStyle.Bottom
            mButtons.GripStyle = ToolStripGripStyle.Hidden
            mButtons.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
            mButtons.AutoSize = True
            Controls.Add(mHeader)
            Controls.Add(mTabs)
            Controls.Add(mButtons)
            RefreshPanels()
        End Sub

        ''' <summary>
        ''' CloseButtonVisible is only stored: this stub draws no close button for the group,
        ''' whereas in Janus this setting decides whether the group shows one.
        ''' </summary>
        Public Property CloseButtonVisible As InheritableBoolean
        Public Property StaticGroup As Boolean

        Public Property GroupStyle As PanelGroupStyle
            Get
                Return mGroupStyle
            End Get
            Set(ByVal value As PanelGroupStyle)
                mGroupStyle = value
                RefreshPanels()
            End Set
        End Property

        Public ReadOnly Property Panels As UIPanelCollection
            Get
                Return mPanels
            End Get
        End Property

        ''' <summary>The panel shown; an open panel of the group, or Nothing when none is open.</summary>
        Public Property SelectedPanel As UIPanel
            Get
                Return mSelected
            End Get
            Set(ByVal value As UIPanel)
                If value IsNot Nothing AndAlso Not mPanels.Contains(value) Then Exit Property
                mSelected = value
                RefreshPanels()
            End Set
        End Property

        Private Sub PanelAdded(ByVal p As UIPanelBase)
            p.ParentGroup = Me
            p.Dock = DockStyle.Fill
            If Not Controls.Contains(p) Then Controls.Add(p)
            p.BringToFront()
            If TypeOf p Is UIPanel Then DirectCast(p, UIPanel).UpdateCaption()
            RefreshPanels()
        End Sub

        Private Sub PanelRemoved(ByVal p As UIPanelBase)
            p.ParentGroup = Nothing
            If Controls.Contains(p) Then Controls.Remove(p)
            If mSelected Is p Then mSelected = Nothing
            RefreshPanels()
        End Sub

        Protected Overrides Sub OnEndInit()
            RefreshPanels()
        End Sub

        ''' <summary>Shows the selected panel and rebuilds the buttons or tabs.</summary>
        Friend Sub RefreshPanels()
            If mRefreshing OrElse mPanels Is Nothing Then Exit Sub
            mRefreshing = True
            Try
                If mSelected IsNot Nothing AndAlso (mSelected.Closed OrElse Not mPanels.Contains(mSelected)) Then mSelected = Nothing
                If mSelected Is Nothing Then
                    For Each p As UIPanelBase In mPanels
                        If Not p.Closed AndAlso TypeOf p Is UIPanel Then
                            mSelected = DirectCast(p, UIPanel)
                            Exit For
                        End If
                    Next
                End If
                For Each p As UIPanelBase In mPanels
                    p.Visible = (p Is mSelected)
                Next
                Dim outlook As Boolean = (mGroupStyle = PanelGroupStyle.OutlookNavigationBar)
                mHeader.Visible = outlook AndAlso CaptionVisible <> InheritableBoolean.False
                mHeader.Text = If(mSelected IsNot Nothing, mSelected.Text, "")
                mTabs.Visible = Not outlook
                mButtons.Visible = outlook
                Dim strip As ToolStrip = If(outlook, mButtons, mTabs)
                Dim other As ToolStrip = If(outlook, mTabs, mButtons)
                other.Items.Clear()
                strip.Items.Clear()
                For Each p As UIPanelBase In mPanels
                    If p.Closed Then Continue For
                    Dim b As New ToolStripButton(p.Text, p.Image)
                    b.AutoToolTip = False
                    b.Tag = p
                    b.Enabled = p.Enabled
                    b.Checked = (p Is mSelected)
                    If outlook Then
                        b.TextImageRelation = TextImageRelation.ImageBeforeText
                        b.ImageAlign = ContentAlignment.MiddleLeft
                        b.TextAlign = ContentAlignment.MiddleLeft
                        b.AutoSize = False
                        b.Height = 30
                        b.Width = Math.Max(20, Width - 4)
                    End If
                    AddHandler b.Click, AddressOf PanelButtonClick
                    strip.Items.Add(b)
                Next
            Finally
                mRefreshing = False
            End Try
        End Sub

        Private Sub PanelButtonClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim p As UIPanelBase = DirectCast(DirectCast(sender, ToolStripItem).Tag, UIPanelBase)
            p.Activate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If mGroupStyle = PanelGroupStyle.OutlookNavigationBar AndAlso mButtons IsNot Nothing Then
                For Each item As ToolStripItem In mButtons.Items
                    item.Width = Math.Max(20, Width - 4)
                Next
            End If
        End Sub
    End Class

    ''' <summary>Docks the panels of a form as the designer describes them.</summary>
    Public Class UIPanelManager
        Inherits Component
        Implements ISupportInitialize

        Private Class DockInfo
            Public GroupStyle As PanelGroupStyle
            Public HasGroupStyle As Boolean
            Public DockStyle As PanelDockStyle
            Public Size As Size
            Public Parent As Guid
            Public HasParent As Boolean
            Public ChildSize As Integer
        End Class

        Private ReadOnly mPanels As UIPanelCollection
        Private ReadOnly mDock As New Dictionary(Of Guid, DockInfo)
        Private ReadOnly mFloating As New Dictionary(Of Guid, Rectangle)
        Private mInit As Integer
        Private mInPanelInfo As Boolean

        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
            mPanels = New UIPanelCollection(AddressOf PanelAdded, Nothing)
        End Sub

        Public Property ContainerControl As ContainerControl
        ''' <summary>
        ''' DockingStyleMode, OfficeColorScheme and VisualStyleManager are only stored and change
        ''' nothing that is drawn, whereas in Janus they set the look of the docked panels.
        ''' </summary>
        Public Property DockingStyleMode As DockingStyleMode
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        Public ReadOnly Property Panels As UIPanelCollection
            Get
                Return mPanels
            End Get
        End Property

        Private Sub PanelAdded(ByVal p As UIPanelBase)
            If mInit = 0 AndAlso Not mInPanelInfo Then ApplyLayout()
        End Sub

        Public Sub BeginPanelInfo()
            mInPanelInfo = True
        End Sub

        Public Sub EndPanelInfo()
            mInPanelInfo = False
            If mInit = 0 Then ApplyLayout()
        End Sub

        Public Sub AddDockPanelInfo(ByVal id As Guid, ByVal groupStyle As PanelGroupStyle, ByVal dockStyle As PanelDockStyle, ByVal isGroup As Boolean, ByVal size As Size, ByVal visible As Boolean)
            mDock(id) = New DockInfo With {.GroupStyle = groupStyle, .HasGroupStyle = True, .DockStyle = dockStyle, .Size = size}
        End Sub

        Public Sub AddDockPanelInfo(ByVal id As Guid, ByVal dockStyle As PanelDockStyle, ByVal size As Size, ByVal visible As Boolean)
            mDock(id) = New DockInfo With {.DockStyle = dockStyle, .Size = size}
        End Sub

        Public Sub AddDockPanelInfo(ByVal id As Guid, ByVal parentId As Guid, ByVal childSize As Integer, ByVal visible As Boolean)
            mDock(id) = New DockInfo With {.Parent = parentId, .HasParent = True, .ChildSize = childSize}
        End Sub

        Public Sub AddFloatingPanelInfo(ByVal id As Guid, ByVal groupStyle As PanelGroupStyle, ByVal isGroup As Boolean, ByVal location As Point, ByVal size As Size, ByVal visible As Boolean)
            mFloating(id) = New Rectangle(location, size)
        End Sub

        Public Sub AddFloatingPanelInfo(ByVal id As Guid, ByVal location As Point, ByVal size As Size, ByVal visible As Boolean)
            mFloating(id) = New Rectangle(location, size)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInit += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If mInit > 0 Then mInit -= 1
            If mInit = 0 Then ApplyLayout()
        End Sub

        ''' <summary>Docks every top-level panel and sets the group styles from the infos.</summary>
        Private Sub ApplyLayout()
            For Each p As UIPanelBase In mPanels
                Dim info As DockInfo = Nothing
                If mDock.TryGetValue(p.Id, info) AndAlso Not info.HasParent Then
                    Select Case info.DockStyle
                        Case PanelDockStyle.Left
                            p.Dock = DockStyle.Left
                            If info.Size.Width > 0 Then p.Width = info.Size.Width
                        Case PanelDockStyle.Right
                            p.Dock = DockStyle.Right
                            If info.Size.Width > 0 Then p.Width = info.Size.Width
                        Case PanelDockStyle.Top
                            p.Dock = DockStyle.Top
                            If info.Size.Height > 0 Then p.Height = info.Size.Height
                        Case Else
                            p.Dock = DockStyle.Fill
                    End Select
                    If info.HasGroupStyle AndAlso TypeOf p Is UIPanelGroup Then
                        DirectCast(p, UIPanelGroup).GroupStyle = info.GroupStyle
                    End If
                End If
                If TypeOf p Is UIPanelGroup Then
                    For Each child As UIPanelBase In DirectCast(p, UIPanelGroup).Panels
                        Dim ci As DockInfo = Nothing
                        If mDock.TryGetValue(child.Id, ci) AndAlso ci.HasParent Then child.Weight = ci.ChildSize
                    Next
                End If
                If p.Closed Then p.Visible = False
            Next
        End Sub
    End Class

End Namespace
