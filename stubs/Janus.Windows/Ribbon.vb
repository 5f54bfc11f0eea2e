' Stand-in for Janus.Windows.Ribbon (part of the commercial Janus control library, not served by
' any registry): a ribbon on the framework's ToolStrips.
' - The top strip holds the File (backstage) button, the quick-access commands, one button per tab
'   (and per tab of each visible contextual tab) and the help button at the right.
' - Below it the selected tab shows its visible groups side by side, each a strip of its commands
'   with the group's text under it. Large commands show their image above the text.
' - Clicking a command raises the command's Click (button commands) and then the ribbon's
'   CommandClick with that command. CheckOnClick toggles Checked; ActAsOptionButton checks the
'   command and unchecks the other option commands of its group.
' - Text box, check box and container commands host their controls on the strip, after a label
'   with the command's text.
' - The File button shows the backstage over the form: its commands and tabs on the left, the
'   selected tab's page on the right; "<" goes back. The control-box menu's left commands drop
'   down from the button next to File.
' - Shortcut keys of button commands work while the form has focus.
' Styles (visual style, colour scheme, glass, super tips' look, the backstage menu data) are kept
' and change nothing; a command's super tip becomes its tool tip.
Imports Janus.Windows.Common

Namespace Janus.Windows.Ribbon

    Public Enum VisualStyle
        Office2007 = 0
        Office2010 = 1
        VS2005 = 2
        VistaGlass = 3
    End Enum

    Public Enum OfficeColorScheme
        Gray = 2
    End Enum

    Public Enum CommandSizeStyle
        ImageAndText = 1
        ImageAndTextLarge = 2
    End Enum

    Public Enum CommandMergeType
        Add = 1
    End Enum

    Public Class CommandEventArgs
        Inherits EventArgs

        Private ReadOnly mCommand As CommandBase

        Public Sub New(ByVal command As CommandBase)
            mCommand = command
        End Sub

        Public ReadOnly Property Command As CommandBase
            Get
                Return mCommand
            End Get
        End Property
    End Class

    Public Delegate Sub CommandEventHandler(ByVal sender As Object, ByVal e As CommandEventArgs)

    ''' <summary>Super tip settings of a group's dialog button (kept only).</summary>
    Public Class SuperTipSettings
        Public Property ImageListProvider As Object
    End Class

    ''' <summary>How the ribbon's super tips look (kept only).</summary>
    Public Class SuperTipComponent
        Public Property AutoPopDelay As Integer = 5000
        Public Property Font As Font
        Public Property ImageList As ImageList
        Public Property OfficeColorScheme As Janus.Windows.Common.OfficeColorScheme
        Public Property OfficeCustomColor As Color
    End Class

    Public Class BackstageMenu
        Private ReadOnly mOwner As Ribbon
        Private mText As String = "File"

        Friend Sub New(ByVal owner As Ribbon)
            mOwner = owner
        End Sub

        Public Property Text As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = value
                mOwner.UpdateFileButton()
            End Set
        End Property
    End Class

    Public Class ControlBoxMenu
        Private ReadOnly mLeft As New JanusCollection(Of CommandBase)

        Public ReadOnly Property LeftCommands As JanusCollection(Of CommandBase)
            Get
                Return mLeft
            End Get
        End Property
    End Class

    ' ---- commands -----------------------------------------------------------------------------

    ''' <summary>What every command has; it keeps the strip items that show it up to date.</summary>
    Public MustInherit Class CommandBase
        Inherits Component

        Friend ReadOnly ShownItems As New List(Of ToolStripItem)
        Friend ReadOnly ShownKeys As New List(Of Object)
        Private mText As String = ""
        Private mEnabled As Boolean = True
        Private mVisible As Boolean = True
        Private mImage As Image
        Private mIcon As Icon

        Public Property Key As String = ""
        Public Property Name As String = ""
        Public Property SizeStyle As CommandSizeStyle

        Public Property Text As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = If(value, "")
                For Each item As ToolStripItem In ShownItems
                    If Not TypeOf item Is ToolStripControlHost Then item.Text = mText
                Next
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value
                For Each item As ToolStripItem In ShownItems
                    item.Enabled = value
                Next
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                For Each item As ToolStripItem In ShownItems
                    item.Visible = value
                Next
            End Set
        End Property

        Public Property Image As Image
            Get
                Return mImage
            End Get
            Set(ByVal value As Image)
                mImage = value
                RefreshImages()
            End Set
        End Property

        Public Property Icon As Icon
            Get
                Return mIcon
            End Get
            Set(ByVal value As Icon)
                mIcon = value
                RefreshImages()
            End Set
        End Property

        Friend Sub RefreshImages()
            For Each item As ToolStripItem In ShownItems
                If TypeOf item Is ToolStripControlHost OrElse TypeOf item Is ToolStripSeparator Then Continue For
                item.Image = ImageFor(IsLarge(item))
            Next
        End Sub

        Private Shared Function IsLarge(ByVal item As ToolStripItem) As Boolean
            Return item.TextImageRelation = TextImageRelation.ImageAboveText AndAlso Not TypeOf item Is ToolStripMenuItem
        End Function

        ''' <summary>The image to show: Image, else the icon, 32 pixels for large commands.</summary>
        Friend Overridable Function ImageFor(ByVal large As Boolean) As Image
            Dim size As Integer = If(large, 32, 16)
            Try
                If mImage IsNot Nothing Then
                    If mImage.Width = size AndAlso mImage.Height = size Then Return mImage
                    Return New Bitmap(mImage, size, size)
                End If
                If mIcon IsNot Nothing Then
                    Using sized As New Icon(mIcon, size, size)
                        Return sized.ToBitmap()
                    End Using
                End If
            Catch ex As ArgumentException
            End Try
            Return Nothing
        End Function

        ''' <summary>Makes the strip items that show this command in a group or on the tab row.</summary>
        Friend Overridable Function CreateItems(ByVal ribbon As Ribbon, ByVal large As Boolean) As List(Of ToolStripItem)
            Dim b As New ToolStripButton()
            SetUp(b, ribbon, large)
            Return New List(Of ToolStripItem) From {b}
        End Function

        ''' <summary>Makes the menu item that shows this command in a drop-down or the backstage.</summary>
        Friend Overridable Function CreateMenuItem(ByVal ribbon As Ribbon) As ToolStripItem
            Dim m As New ToolStripMenuItem()
            SetUp(m, ribbon, False)
            Return m
        End Function

        Friend Sub SetUp(ByVal item As ToolStripItem, ByVal ribbon As Ribbon, ByVal large As Boolean)
            item.Text = mText
            item.Enabled = mEnabled
            item.Visible = mVisible
            item.Tag = Me
            If large AndAlso Not TypeOf item Is ToolStripMenuItem Then
                item.TextImageRelation = TextImageRelation.ImageAboveText
                item.ImageScaling = ToolStripItemImageScaling.None
            Else
                item.TextImageRelation = TextImageRelation.ImageBeforeText
            End If
            item.Image = ImageFor(large)
            item.DisplayStyle = If(item.Image Is Nothing, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.ImageAndText)
            item.AutoToolTip = False
            item.ToolTipText = ToolTip()
            Dim r As Ribbon = ribbon
            If Not TypeOf item Is ToolStripDropDownButton OrElse Not HasSubCommands Then
                AddHandler item.Click, Sub(s, e) r.OnCommandClicked(Me)
            End If
            ShownItems.Add(item)
            ShownKeys.Add(ribbon.BuildKey)
            AfterSetUp(item)
        End Sub

        Friend Overridable ReadOnly Property HasSubCommands As Boolean
            Get
                Return False
            End Get
        End Property

        Friend Overridable Sub AfterSetUp(ByVal item As ToolStripItem)
        End Sub

        Friend Overridable Function ToolTip() As String
            Return ""
        End Function

        ''' <summary>Forgets the items made in one build (of the tab row, a tab or the backstage).</summary>
        Friend Overridable Sub Forget(ByVal key As Object)
            For i As Integer = ShownItems.Count - 1 To 0 Step -1
                If ShownKeys(i) Is key Then
                    ShownItems.RemoveAt(i)
                    ShownKeys.RemoveAt(i)
                End If
            Next
        End Sub

        Friend Overridable Sub RaiseClick(ByVal e As CommandEventArgs)
        End Sub

        Friend Overridable ReadOnly Property Clickable As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

    Public Class ButtonCommand
        Inherits CommandBase

        Private mChecked As Boolean
        Private mSupertip As String

        Public Event Click As CommandEventHandler

        Public Property ActAsOptionButton As Boolean
        Public Property CheckOnClick As Boolean
        Public Property LargeIcon As Icon
        Public Property Shortcut As Shortcut

        Public Property Checked As Boolean
            Get
                Return mChecked
            End Get
            Set(ByVal value As Boolean)
                mChecked = value
                For Each item As ToolStripItem In ShownItems
                    If TypeOf item Is ToolStripButton Then DirectCast(item, ToolStripButton).Checked = value
                    If TypeOf item Is ToolStripMenuItem Then DirectCast(item, ToolStripMenuItem).Checked = value
                Next
            End Set
        End Property

        ''' <summary>Super tip as the designer stores it (XML with HeaderText and Text).</summary>
        Public Property SupertipSettingsData As String
            Get
                Return mSupertip
            End Get
            Set(ByVal value As String)
                mSupertip = value
                Dim tip As String = ToolTip()
                For Each item As ToolStripItem In ShownItems
                    item.ToolTipText = tip
                Next
            End Set
        End Property

        Friend Overrides Function ImageFor(ByVal large As Boolean) As Image
            If large AndAlso LargeIcon IsNot Nothing AndAlso Image Is Nothing Then
                Try
                    Using sized As New Icon(LargeIcon, 32, 32)
                        Return sized.ToBitmap()
                    End Using
                Catch ex As ArgumentException
                End Try
            End If
            Return MyBase.ImageFor(large)
        End Function

        Friend Overrides Sub AfterSetUp(ByVal item As ToolStripItem)
            If TypeOf item Is ToolStripButton Then DirectCast(item, ToolStripButton).Checked = mChecked
            If TypeOf item Is ToolStripMenuItem Then DirectCast(item, ToolStripMenuItem).Checked = mChecked
        End Sub

        Friend Overrides Function ToolTip() As String
            If String.IsNullOrEmpty(mSupertip) Then Return ""
            Try
                Dim doc As System.Xml.Linq.XDocument = System.Xml.Linq.XDocument.Parse(mSupertip)
                Dim header As String = String.Join(" ", doc.Descendants("HeaderText").Select(Function(x) x.Value))
                Dim body As String = String.Join(" ", doc.Descendants("Text").Select(Function(x) x.Value))
                Return (header & Environment.NewLine & body).Trim()
            Catch ex As System.Xml.XmlException
                Return ""
            End Try
        End Function

        Friend Overrides Sub RaiseClick(ByVal e As CommandEventArgs)
            RaiseEvent Click(Me, e)
        End Sub
    End Class

    ''' <summary>A button that drops down its commands; without commands it is a plain button.</summary>
    Public Class DropDownCommand
        Inherits CommandBase

        Private ReadOnly mCommands As New JanusCollection(Of CommandBase)

        Public Event Click As CommandEventHandler

        Public ReadOnly Property Commands As JanusCollection(Of CommandBase)
            Get
                Return mCommands
            End Get
        End Property

        Friend Overrides ReadOnly Property HasSubCommands As Boolean
            Get
                Return mCommands.Count > 0
            End Get
        End Property

        Friend Overrides Function CreateItems(ByVal ribbon As Ribbon, ByVal large As Boolean) As List(Of ToolStripItem)
            If mCommands.Count = 0 Then Return MyBase.CreateItems(ribbon, large)
            Dim b As New ToolStripDropDownButton()
            SetUp(b, ribbon, large)
            For Each c As CommandBase In mCommands
                b.DropDownItems.Add(c.CreateMenuItem(ribbon))
            Next
            Return New List(Of ToolStripItem) From {b}
        End Function

        Friend Overrides Function CreateMenuItem(ByVal ribbon As Ribbon) As ToolStripItem
            Dim m As New ToolStripMenuItem()
            SetUp(m, ribbon, False)
            For Each c As CommandBase In mCommands
                m.DropDownItems.Add(c.CreateMenuItem(ribbon))
            Next
            Return m
        End Function

        Friend Overrides ReadOnly Property Clickable As Boolean
            Get
                Return mCommands.Count = 0
            End Get
        End Property

        Friend Overrides Sub RaiseClick(ByVal e As CommandEventArgs)
            RaiseEvent Click(Me, e)
        End Sub
    End Class

    Public Class LabelCommand
        Inherits CommandBase

        Friend Overrides Function CreateItems(ByVal ribbon As Ribbon, ByVal large As Boolean) As List(Of ToolStripItem)
            Dim l As New ToolStripLabel()
            SetUp(l, ribbon, False)
            Return New List(Of ToolStripItem) From {l}
        End Function

        Friend Overrides Function CreateMenuItem(ByVal ribbon As Ribbon) As ToolStripItem
            Dim l As New ToolStripLabel()
            SetUp(l, ribbon, False)
            Return l
        End Function

        Friend Overrides ReadOnly Property Clickable As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    Public Class SeparatorCommand
        Inherits CommandBase

        Friend Overrides Function CreateItems(ByVal ribbon As Ribbon, ByVal large As Boolean) As List(Of ToolStripItem)
            Return New List(Of ToolStripItem) From {CreateMenuItem(ribbon)}
        End Function

        Friend Overrides Function CreateMenuItem(ByVal ribbon As Ribbon) As ToolStripItem
            Dim s As New ToolStripSeparator()
            s.Visible = Visible
            ShownItems.Add(s)
            ShownKeys.Add(ribbon.BuildKey)
            Return s
        End Function

        Friend Overrides ReadOnly Property Clickable As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    ''' <summary>A command that shows a control on the strip, after a label with its text.</summary>
    Public MustInherit Class HostCommandBase
        Inherits CommandBase

        Private mHost As FixedWidthHost
        Private mHostedControl As Control
        Private mControlWidth As Integer

        Public Property ControlWidth As Integer
            Get
                Return mControlWidth
            End Get
            Set(ByVal value As Integer)
                mControlWidth = value
                If mHost IsNot Nothing AndAlso value > 0 Then
                    mHost.Control.Width = value
                    mHost.FixedWidth = value
                    If mHost.Owner IsNot Nothing Then mHost.Owner.PerformLayout()
                End If
            End Set
        End Property

        Friend MustOverride ReadOnly Property HostedControl As Control

        Friend Overrides Function CreateItems(ByVal ribbon As Ribbon, ByVal large As Boolean) As List(Of ToolStripItem)
            Dim list As New List(Of ToolStripItem)
            If Text <> "" Then
                Dim l As New ToolStripLabel()
                SetUp(l, ribbon, False)
                list.Add(l)
            End If
            Dim c As Control = HostedControl
            If c Is Nothing Then Return list
            ' A fresh host each time: the control moves to the new strip. The old host is left
            ' undisposed, as disposing it would dispose the control.
            If mHost IsNot Nothing AndAlso mHost.Owner IsNot Nothing Then mHost.Owner.Items.Remove(mHost)
            If mControlWidth > 0 Then c.Width = mControlWidth
            mHost = New FixedWidthHost(c, c.Width)
            mHostedControl = c
            mHost.Enabled = Enabled
            mHost.Visible = Visible
            mHost.Tag = Me
            ShownItems.Add(mHost)
            ShownKeys.Add(ribbon.BuildKey)
            list.Add(mHost)
            Return list
        End Function

        Friend Overrides Function CreateMenuItem(ByVal ribbon As Ribbon) As ToolStripItem
            Return CreateItems(ribbon, False).Last()
        End Function

        ''' <summary>Takes the hosted control off a strip that is dropped.</summary>
        Friend Overrides Sub Forget(ByVal key As Object)
            Dim i As Integer = ShownItems.IndexOf(mHost)
            If i >= 0 AndAlso ShownKeys(i) Is key AndAlso mHost.Owner IsNot Nothing Then mHost.Owner.Items.Remove(mHost)
            MyBase.Forget(key)
        End Sub

        Friend Overrides ReadOnly Property Clickable As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    ''' <summary>Hosts a control on a strip at a fixed width (the control's own preferred width
    ''' may follow its text).</summary>
    Friend Class FixedWidthHost
        Inherits ToolStripControlHost

        Public FixedWidth As Integer

        Public Sub New(ByVal c As Control, ByVal width As Integer)
            MyBase.New(c)
            FixedWidth = width
        End Sub

        Public Overrides Function GetPreferredSize(ByVal constrainingSize As Size) As Size
            Return New Size(FixedWidth, Control.Height)
        End Function
    End Class

    Public Class ContainerControlCommand
        Inherits HostCommandBase

        Public Property Control As Control

        Friend Overrides ReadOnly Property HostedControl As Control
            Get
                Return Control
            End Get
        End Property
    End Class

    Public Class TextBoxCommand
        Inherits HostCommandBase

        Private ReadOnly mTextBox As New TextBox()

        Public ReadOnly Property TextBox As TextBox
            Get
                Return mTextBox
            End Get
        End Property

        Friend Overrides ReadOnly Property HostedControl As Control
            Get
                Return mTextBox
            End Get
        End Property
    End Class

    Public Class CheckBoxCommand
        Inherits HostCommandBase

        Private ReadOnly mCheckBox As New Janus.Windows.EditControls.UICheckBox()

        Public Property Checked As Boolean
            Get
                Return mCheckBox.Checked
            End Get
            Set(ByVal value As Boolean)
                mCheckBox.Checked = value
            End Set
        End Property

        Public ReadOnly Property CheckBox As Janus.Windows.EditControls.UICheckBox
            Get
                Return mCheckBox
            End Get
        End Property

        Friend Overrides ReadOnly Property HostedControl As Control
            Get
                Return mCheckBox
            End Get
        End Property
    End Class

    ''' <summary>A gallery with no items: it shows nothing.</summary>
    Public Class Gallery
        Inherits CommandBase

        Public Property ImageSize As Size
        Public Property ItemsBackColor As Color
        Public Property MaxDropDownItems As Integer
        Public Property MaxGalleryColumns As Integer

        Friend Overrides Function CreateItems(ByVal ribbon As Ribbon, ByVal large As Boolean) As List(Of ToolStripItem)
            Return New List(Of ToolStripItem)
        End Function
    End Class

    ''' <summary>A backstage page: its button shows TabPage on the right of the backstage.</summary>
    Public Class BackstageTab
        Inherits CommandBase

        Public Property Font As Font
        Public Property TabPage As BackstageTabControl

        Friend Overrides ReadOnly Property Clickable As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    Public Class BackstageTabControl
        Inherits Panel
    End Class

    ' ---- tabs and groups ------------------------------------------------------------------------

    Public Class RibbonGroup
        Inherits Component

        Private ReadOnly mCommands As New JanusCollection(Of CommandBase)
        Private ReadOnly mTip As New SuperTipSettings()
        Private mVisible As Boolean = True
        Private mText As String = ""
        Friend Box As Control
        Friend Caption As Label

        Public Property Key As String = ""
        Public Property Name As String = ""
        Public Property Image As Image
        Public Property ImageKey As String
        Public Property MergeType As CommandMergeType

        Public Property Text As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = If(value, "")
                If Caption IsNot Nothing Then Caption.Text = mText
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                If Box IsNot Nothing Then Box.Visible = value
            End Set
        End Property

        Public ReadOnly Property Commands As JanusCollection(Of CommandBase)
            Get
                Return mCommands
            End Get
        End Property

        Public ReadOnly Property DialogButtonSuperTipSettings As SuperTipSettings
            Get
                Return mTip
            End Get
        End Property
    End Class

    Public Class RibbonTab
        Inherits Component

        Private ReadOnly mGroups As New JanusCollection(Of RibbonGroup)
        Private mText As String = ""
        Friend Button As ToolStripItem

        Public Property Key As String = ""
        Public Property Name As String = ""
        Public Property Image As Image

        Public Property Text As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = If(value, "")
                If Button IsNot Nothing Then Button.Text = mText
            End Set
        End Property
        Public Property ImageKey As String

        Public ReadOnly Property Groups As JanusCollection(Of RibbonGroup)
            Get
                Return mGroups
            End Get
        End Property
    End Class

    ''' <summary>Tabs that show on the ribbon only while Visible is True.</summary>
    Public Class RibbonContextualTab
        Inherits Component

        Private ReadOnly mTabs As New JanusCollection(Of RibbonTab)
        Private mVisible As Boolean
        Friend Owner As Ribbon

        Public Property Key As String = ""
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property AllowMerge As Boolean
        Public Property BackColor As Color = Color.Empty

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                If Owner IsNot Nothing Then Owner.Rebuild()
            End Set
        End Property

        Public ReadOnly Property Tabs As JanusCollection(Of RibbonTab)
            Get
                Return mTabs
            End Get
        End Property
    End Class

    ''' <summary>Colours the form's frame in the real library; here it only keeps its settings.</summary>
    Public Class OfficeFormAdorner
        Inherits Component
        Implements ISupportInitialize

        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property Form As Form
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' ---- the ribbon ---------------------------------------------------------------------------

    Public Class Ribbon
        Inherits UserControl
        Implements ISupportInitialize

        Private ReadOnly mTabs As New JanusCollection(Of RibbonTab)
        Private ReadOnly mContextual As New JanusCollection(Of RibbonContextualTab)
        Private ReadOnly mBackstageCommands As New JanusCollection(Of CommandBase)
        Private ReadOnly mQuickAccess As New JanusCollection(Of CommandBase)
        Private ReadOnly mControlBox As New ControlBoxMenu()
        Private ReadOnly mHelp As New ButtonCommand()
        Private ReadOnly mSuperTip As New SuperTipComponent()
        Private ReadOnly mBackstageMenu As BackstageMenu
        Private ReadOnly mTabRow As New ToolStrip()
        Private ReadOnly mGroupArea As New Panel()
        Private ReadOnly mTabPanels As New Dictionary(Of RibbonTab, Control)
        Private mFileButton As ToolStripButton
        Private mSelectedTab As RibbonTab
        Private mInit As Integer
        Private mBackstage As Panel
        Private mBackstageContent As Panel
        Private mKeyForm As Form
        Private mBackstageStrip As ToolStrip
        ''' <summary>What the strip items made now belong to (tab row, a tab or the backstage).</summary>
        Friend BuildKey As Object

        Public Event CommandClick As CommandEventHandler

        Public Sub New()
            mBackstageMenu = New BackstageMenu(Me)
            Dock = DockStyle.Top
            Height = 145
            mTabRow.Dock = DockStyle.Top
            mTabRow.GripStyle = ToolStripGripStyle.Hidden
            mTabRow.ShowItemToolTips = True
            mGroupArea.Dock = DockStyle.Fill
            Controls.Add(mGroupArea)
            Controls.Add(mTabRow)
            mHelp.Key = "HelpButton"
            Dim rebuildAll As Action = Sub() Rebuild()
            mTabs.Changed = rebuildAll
            mContextual.Changed = Sub()
                                      For Each ct As RibbonContextualTab In mContextual
                                          ct.Owner = Me
                                      Next
                                      Rebuild()
                                  End Sub
            mQuickAccess.Changed = rebuildAll
            mBackstageCommands.Changed = rebuildAll
            mControlBox.LeftCommands.Changed = rebuildAll
            Rebuild()
        End Sub

        Public Property BackstageMenuData As String
        Public Property EnableGlassEffect As Boolean
        Public Property VisualStyle As VisualStyle

        Public ReadOnly Property BackstageCommands As JanusCollection(Of CommandBase)
            Get
                Return mBackstageCommands
            End Get
        End Property

        Public ReadOnly Property BackstageMenu As BackstageMenu
            Get
                Return mBackstageMenu
            End Get
        End Property

        Public ReadOnly Property ContextualTabs As JanusCollection(Of RibbonContextualTab)
            Get
                Return mContextual
            End Get
        End Property

        Public ReadOnly Property ControlBoxMenu As ControlBoxMenu
            Get
                Return mControlBox
            End Get
        End Property

        Public ReadOnly Property HelpButton As ButtonCommand
            Get
                Return mHelp
            End Get
        End Property

        Public ReadOnly Property QuickAccessCommands As JanusCollection(Of CommandBase)
            Get
                Return mQuickAccess
            End Get
        End Property

        Public ReadOnly Property SuperTipComponent As SuperTipComponent
            Get
                Return mSuperTip
            End Get
        End Property

        Public ReadOnly Property Tabs As JanusCollection(Of RibbonTab)
            Get
                Return mTabs
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInit += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If mInit > 0 Then mInit -= 1
            If mInit = 0 Then Rebuild()
        End Sub

        ''' <summary>Called by a command's strip item when it is clicked.</summary>
        Friend Sub OnCommandClicked(ByVal command As CommandBase)
            If Not command.Clickable OrElse Not command.Enabled Then Exit Sub
            If mBackstage IsNot Nothing AndAlso mBackstage.Visible Then HideBackstage()
            Dim b As ButtonCommand = TryCast(command, ButtonCommand)
            If b IsNot Nothing Then
                If b.ActAsOptionButton Then
                    For Each other As CommandBase In SiblingsOf(b)
                        Dim ob As ButtonCommand = TryCast(other, ButtonCommand)
                        If ob IsNot Nothing AndAlso ob IsNot b AndAlso ob.ActAsOptionButton Then ob.Checked = False
                    Next
                    b.Checked = True
                ElseIf b.CheckOnClick Then
                    b.Checked = Not b.Checked
                End If
            End If
            Dim e As New CommandEventArgs(command)
            command.RaiseClick(e)
            RaiseEvent CommandClick(Me, e)
        End Sub

        Private Function SiblingsOf(ByVal command As CommandBase) As IEnumerable(Of CommandBase)
            For Each t As RibbonTab In AllTabs()
                For Each g As RibbonGroup In t.Groups
                    If g.Commands.Contains(command) Then Return g.Commands
                Next
            Next
            Return New List(Of CommandBase)
        End Function

        Private Function AllTabs() As List(Of RibbonTab)
            Dim list As New List(Of RibbonTab)(mTabs)
            For Each ct As RibbonContextualTab In mContextual
                list.AddRange(ct.Tabs)
            Next
            Return list
        End Function

        Private Function ShownTabs() As List(Of RibbonTab)
            Dim list As New List(Of RibbonTab)(mTabs)
            For Each ct As RibbonContextualTab In mContextual
                If ct.Visible Then list.AddRange(ct.Tabs)
            Next
            Return list
        End Function

        Private Iterator Function AllCommands() As IEnumerable(Of CommandBase)
            Dim stack As New Stack(Of CommandBase)
            For Each c As CommandBase In mQuickAccess
                stack.Push(c)
            Next
            For Each c As CommandBase In mBackstageCommands
                stack.Push(c)
            Next
            For Each c As CommandBase In mControlBox.LeftCommands
                stack.Push(c)
            Next
            stack.Push(mHelp)
            For Each t As RibbonTab In AllTabs()
                For Each g As RibbonGroup In t.Groups
                    For Each c As CommandBase In g.Commands
                        stack.Push(c)
                    Next
                Next
            Next
            Dim seen As New HashSet(Of CommandBase)
            While stack.Count > 0
                Dim c As CommandBase = stack.Pop()
                If Not seen.Add(c) Then Continue While
                Yield c
                Dim dd As DropDownCommand = TryCast(c, DropDownCommand)
                If dd IsNot Nothing Then
                    For Each s As CommandBase In dd.Commands
                        stack.Push(s)
                    Next
                End If
            End While
        End Function

        Friend Sub UpdateFileButton()
            If mFileButton IsNot Nothing Then mFileButton.Text = mBackstageMenu.Text
        End Sub

        ''' <summary>Builds the tab row anew and the groups of each shown tab not built yet.</summary>
        Friend Sub Rebuild()
            If mInit > 0 OrElse mBackstageMenu Is Nothing Then Exit Sub
            For Each c As CommandBase In AllCommands()
                c.Forget(mTabRow)
            Next
            mTabRow.Items.Clear()
            BuildKey = mTabRow

            mFileButton = New ToolStripButton(mBackstageMenu.Text)
            mFileButton.Font = New Font(mTabRow.Font, FontStyle.Bold)
            AddHandler mFileButton.Click, Sub(s, e) ShowBackstage()
            mTabRow.Items.Add(mFileButton)
            If mControlBox.LeftCommands.Count > 0 Then
                Dim box As New ToolStripDropDownButton(ChrW(&H25BE))
                For Each c As CommandBase In mControlBox.LeftCommands
                    box.DropDownItems.Add(c.CreateMenuItem(Me))
                Next
                mTabRow.Items.Add(box)
            End If
            For Each c As CommandBase In mQuickAccess
                For Each item As ToolStripItem In c.CreateItems(Me, False)
                    If item.Image IsNot Nothing AndAlso Not TypeOf item Is ToolStripControlHost Then
                        item.DisplayStyle = ToolStripItemDisplayStyle.Image
                        If item.ToolTipText = "" Then item.ToolTipText = c.Text
                    End If
                    mTabRow.Items.Add(item)
                Next
            Next
            mTabRow.Items.Add(New ToolStripSeparator())

            Dim shown As List(Of RibbonTab) = ShownTabs()
            If mSelectedTab Is Nothing OrElse Not shown.Contains(mSelectedTab) Then
                mSelectedTab = If(shown.Count > 0, shown(0), Nothing)
            End If
            For Each t As RibbonTab In shown
                Dim tb As New ToolStripButton(t.Text)
                tb.AutoToolTip = False
                tb.Tag = t
                tb.Checked = (t Is mSelectedTab)
                For Each ct As RibbonContextualTab In mContextual
                    If ct.Tabs.Contains(t) Then
                        If Not ct.BackColor.IsEmpty Then tb.BackColor = ct.BackColor
                        tb.ToolTipText = ct.Text
                    End If
                Next
                Dim tab As RibbonTab = t
                AddHandler tb.Click, Sub(s, e) SelectTab(tab)
                t.Button = tb
                mTabRow.Items.Add(tb)
            Next

            For Each item As ToolStripItem In mHelp.CreateItems(Me, False)
                item.Alignment = ToolStripItemAlignment.Right
                If item.Text = "" Then item.Text = "?"
                mTabRow.Items.Add(item)
            Next

            For Each t As RibbonTab In shown
                If Not mTabPanels.ContainsKey(t) Then
                    Dim tab As RibbonTab = t
                    t.Groups.Changed = Sub() InvalidateTab(tab)
                    BuildKey = t
                    mTabPanels(t) = BuildTabPanel(t)
                    mGroupArea.Controls.Add(mTabPanels(t))
                End If
            Next
            BuildKey = Nothing
            For Each kv As KeyValuePair(Of RibbonTab, Control) In mTabPanels
                kv.Value.Visible = (kv.Key Is mSelectedTab)
            Next
            HookShortcuts()
        End Sub

        ''' <summary>Drops the built groups of a tab whose groups or commands changed, and rebuilds.</summary>
        Private Sub InvalidateTab(ByVal t As RibbonTab)
            Dim panel As Control = Nothing
            If mTabPanels.TryGetValue(t, panel) Then
                For Each c As CommandBase In AllCommands()
                    c.Forget(t)
                Next
                mGroupArea.Controls.Remove(panel)
                mTabPanels.Remove(t)
            End If
            Rebuild()
        End Sub

        Private Function BuildTabPanel(ByVal t As RibbonTab) As Control
            Dim flow As New FlowLayoutPanel()
            flow.Dock = DockStyle.Fill
            flow.FlowDirection = FlowDirection.LeftToRight
            flow.WrapContents = False
            flow.AutoScroll = True
            For Each g As RibbonGroup In t.Groups
                Dim tab As RibbonTab = t
                g.Commands.Changed = Sub() InvalidateTab(tab)
                Dim box As New Panel()
                box.BorderStyle = BorderStyle.FixedSingle
                box.Margin = New Padding(2)
                Dim caption As New Label()
                caption.Dock = DockStyle.Bottom
                caption.Height = 16
                caption.TextAlign = ContentAlignment.MiddleCenter
                caption.Text = g.Text
                Dim strip As New ToolStrip()
                strip.Dock = DockStyle.Fill
                strip.GripStyle = ToolStripGripStyle.Hidden
                strip.ShowItemToolTips = True
                strip.CanOverflow = True
                For Each c As CommandBase In g.Commands
                    For Each item As ToolStripItem In c.CreateItems(Me, c.SizeStyle = CommandSizeStyle.ImageAndTextLarge)
                        strip.Items.Add(item)
                    Next
                Next
                box.Controls.Add(strip)
                box.Controls.Add(caption)
                box.Height = GroupHeight(mGroupArea.Height)
                Dim fit As Action = Sub()
                                        Dim w As Integer = Math.Max(strip.PreferredSize.Width + 4, TextRenderer.MeasureText(caption.Text, caption.Font).Width + 10)
                                        If box.Width <> w Then box.Width = w
                                    End Sub
                fit()
                ' Texts set later (e.g. the language switch) widen or narrow the group.
                AddHandler caption.TextChanged, Sub(s, e) fit()
                AddHandler strip.ItemAdded, Sub(s, e) fit()
                For Each item As ToolStripItem In strip.Items
                    AddHandler item.TextChanged, Sub(s, e) fit()
                Next
                box.Visible = g.Visible
                g.Box = box
                g.Caption = caption
                flow.Controls.Add(box)
            Next
            AddHandler flow.Resize, Sub(s, e)
                                         For Each ctl As Control In flow.Controls
                                             ctl.Height = GroupHeight(flow.Height)
                                         Next
                                     End Sub
            Return flow
        End Function

        ''' <summary>Height of a group box: the area less the room of a horizontal scroll bar.</summary>
        Private Shared Function GroupHeight(ByVal areaHeight As Integer) As Integer
            Return Math.Max(40, areaHeight - SystemInformation.HorizontalScrollBarHeight - 6)
        End Function

        Private Sub SelectTab(ByVal t As RibbonTab)
            mSelectedTab = t
            For Each item As ToolStripItem In mTabRow.Items
                If TypeOf item.Tag Is RibbonTab Then DirectCast(item, ToolStripButton).Checked = (item.Tag Is t)
            Next
            For Each kv As KeyValuePair(Of RibbonTab, Control) In mTabPanels
                kv.Value.Visible = (kv.Key Is t)
            Next
        End Sub

        ' ---- backstage ----------------------------------------------------------------------

        Private Sub ShowBackstage()
            Dim f As Form = FindForm()
            If f Is Nothing Then Exit Sub
            If mBackstageCommands.Count = 0 Then Exit Sub
            If mBackstage Is Nothing Then
                mBackstage = New Panel()
                mBackstage.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
                mBackstage.BackColor = SystemColors.Window
                mBackstageContent = New Panel()
                mBackstageContent.Dock = DockStyle.Fill
                mBackstage.Controls.Add(mBackstageContent)
            End If
            If mBackstageStrip IsNot Nothing Then
                For Each c As CommandBase In AllCommands()
                    c.Forget(mBackstageStrip)
                Next
                mBackstage.Controls.Remove(mBackstageStrip)
            End If
            Dim menu As New ToolStrip()
            mBackstageStrip = menu
            BuildKey = menu
            menu.Dock = DockStyle.Left
            menu.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
            menu.GripStyle = ToolStripGripStyle.Hidden
            menu.AutoSize = False
            menu.Width = 170
            Dim back As New ToolStripButton("<  " & mBackstageMenu.Text)
            AddHandler back.Click, Sub(s, e) HideBackstage()
            menu.Items.Add(back)
            menu.Items.Add(New ToolStripSeparator())
            Dim firstTab As BackstageTab = Nothing
            For Each c As CommandBase In mBackstageCommands
                Dim bt As BackstageTab = TryCast(c, BackstageTab)
                If bt IsNot Nothing Then
                    Dim item As New ToolStripButton(bt.Text, bt.ImageFor(False))
                    item.Tag = bt
                    AddHandler item.Click, Sub(s, e) ShowBackstageTab(bt)
                    menu.Items.Add(item)
                    If firstTab Is Nothing Then firstTab = bt
                Else
                    menu.Items.Add(c.CreateMenuItem(Me))
                End If
            Next
            For Each item As ToolStripItem In menu.Items
                item.TextAlign = ContentAlignment.MiddleLeft
                item.ImageAlign = ContentAlignment.MiddleLeft
            Next
            BuildKey = Nothing
            mBackstage.Controls.Add(menu)
            If mBackstage.Parent IsNot f Then f.Controls.Add(mBackstage)
            mBackstage.Bounds = f.ClientRectangle
            mBackstage.Visible = True
            mBackstage.BringToFront()
            ShowBackstageTab(firstTab)
        End Sub

        Private Sub ShowBackstageTab(ByVal bt As BackstageTab)
            mBackstageContent.Controls.Clear()
            For Each strip As ToolStrip In mBackstage.Controls.OfType(Of ToolStrip)()
                For Each item As ToolStripItem In strip.Items
                    If TypeOf item Is ToolStripButton Then DirectCast(item, ToolStripButton).Checked = (item.Tag Is bt AndAlso bt IsNot Nothing)
                Next
            Next
            If bt Is Nothing OrElse bt.TabPage Is Nothing Then Exit Sub
            bt.TabPage.Dock = DockStyle.Fill
            If bt.Font IsNot Nothing Then bt.TabPage.Font = bt.Font
            mBackstageContent.Controls.Add(bt.TabPage)
        End Sub

        Private Sub HideBackstage()
            If mBackstage IsNot Nothing Then mBackstage.Visible = False
        End Sub

        ' ---- shortcut keys --------------------------------------------------------------------

        Private Sub HookShortcuts()
            Dim f As Form = FindForm()
            If f Is mKeyForm Then Exit Sub
            If mKeyForm IsNot Nothing Then RemoveHandler mKeyForm.KeyDown, AddressOf Form_KeyDown
            mKeyForm = f
            If f Is Nothing Then Exit Sub
            If Not AllCommands().OfType(Of ButtonCommand)().Any(Function(b) b.Shortcut <> Shortcut.None) Then Exit Sub
            f.KeyPreview = True
            AddHandler f.KeyDown, AddressOf Form_KeyDown
        End Sub

        Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If Not Enabled Then Exit Sub
            For Each b As ButtonCommand In AllCommands().OfType(Of ButtonCommand)()
                If b.Shortcut <> Shortcut.None AndAlso CInt(b.Shortcut) = CInt(e.KeyData) AndAlso b.Visible Then
                    OnCommandClicked(b)
                    e.Handled = True
                    Exit Sub
                End If
            Next
        End Sub

        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            MyBase.OnParentChanged(e)
            HookShortcuts()
        End Sub
    End Class

End Namespace
