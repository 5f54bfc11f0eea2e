' Stand-in for Janus.Windows.Common (part of the commercial Janus control library, not served by
' any registry): the shared visual style manager, colour schemes and layout references. Styles
' are kept as set and change nothing; layout references hand their object to the GridEX layout.
Namespace Janus.Windows.Common

    Public Enum VisualStyle
        Office2007 = 3
        Office2010 = 4
    End Enum

    Public Enum OfficeColorScheme
        Gray = 1
        System = 2
    End Enum

    ''' <summary>A list that can be filled from the designers' arrays.</summary>
    Public Class JanusCollection(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Friend Changed As Action

        Public Sub AddRange(ByVal items As T())
            If items Is Nothing Then Exit Sub
            For Each item As T In items
                Add(item)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            OnChanged(item, True)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Dim item As T = Me(index)
            MyBase.RemoveItem(index)
            OnChanged(item, False)
        End Sub

        Protected Overrides Sub ClearItems()
            Dim old As New List(Of T)(Me)
            MyBase.ClearItems()
            For Each item As T In old
                OnChanged(item, False)
            Next
        End Sub

        Protected Overridable Sub OnChanged(ByVal item As T, ByVal added As Boolean)
            If Changed IsNot Nothing Then Changed.Invoke()
        End Sub
    End Class

    ''' <summary>One named colour scheme of a VisualStyleManager (style only).</summary>
    Public Class JanusColorScheme
        Public Property Name As String = ""
        Public Property HighlightTextColor As Color = SystemColors.HighlightText
        Public Property OfficeColorScheme As OfficeColorScheme = OfficeColorScheme.System
        Public Property OfficeCustomColor As Color = Color.Empty
        Public Property VisualStyle As VisualStyle = VisualStyle.Office2010
    End Class

    ''' <summary>Holds the colour schemes the controls point at; it draws nothing itself.</summary>
    Public Class VisualStyleManager
        Inherits Component

        Private ReadOnly mSchemes As New JanusCollection(Of JanusColorScheme)

        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public ReadOnly Property ColorSchemes As JanusCollection(Of JanusColorScheme)
            Get
                Return mSchemes
            End Get
        End Property
    End Class

End Namespace

Namespace Janus.Windows.Common.Layouts

    ''' <summary>An object (e.g. a column image) that a layout names by a key.</summary>
    Public Class JanusLayoutReference
        Private ReadOnly mKey As String

        Public Sub New(ByVal key As String)
            mKey = If(key, "")
        End Sub

        Friend ReadOnly Property Key As String
            Get
                Return mKey
            End Get
        End Property

        Public Property Instance As Object
    End Class

End Namespace
