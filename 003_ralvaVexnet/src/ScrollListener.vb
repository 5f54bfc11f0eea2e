Option Strict Off
Option Explicit On

''' <summary>
''' Listens to the messages of a ListView and raises MyScroll when it scrolls (scroll bars or
''' mouse wheel).
''' </summary>
Public Class ScrollListener
    Inherits NativeWindow

    ''' <summary>
    ''' Standard Windows message numbers for horizontal scroll, vertical scroll and mouse wheel.
    ''' </summary>
    Private Const WM_HSCROLL As Integer = &H114
    Private Const WM_VSCROLL As Integer = &H115
    Private Const WM_MOUSEWHEEL As Integer = &H20A

    Public Event MyScroll(ByVal sender As Object, ByVal e As EventArgs)

    Private ReadOnly _lv As ListView

    ''' <summary>
    ''' Hooks the current handle if there is one, then follows HandleCreated and HandleDestroyed. A
    ''' ListView can recreate its handle, and without reassigning, the messages of the new window
    ''' would be missed.
    ''' </summary>
    Public Sub New(ByVal lv As ListView)
        _lv = lv
        If lv.IsHandleCreated Then AssignHandle(lv.Handle)
        AddHandler lv.HandleCreated, AddressOf OnListViewHandleCreated
        AddHandler lv.HandleDestroyed, AddressOf OnListViewHandleDestroyed
    End Sub

    Private Sub OnListViewHandleCreated(ByVal sender As Object, ByVal e As EventArgs)
        AssignHandle(_lv.Handle)
    End Sub

    Private Sub OnListViewHandleDestroyed(ByVal sender As Object, ByVal e As EventArgs)
        ReleaseHandle()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' The base call runs first so the ListView has already scrolled when MyScroll fires, and
        ' listeners see the new position.
        MyBase.WndProc(m)
        Select Case m.Msg
            Case WM_HSCROLL, WM_VSCROLL, WM_MOUSEWHEEL
                RaiseEvent MyScroll(_lv, EventArgs.Empty)
        End Select
    End Sub
End Class
