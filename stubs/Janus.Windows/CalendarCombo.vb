' Stand-in for Janus.Windows.CalendarCombo (part of the commercial Janus control library, not
' served by any registry): a date picker with a check box on the framework's DateTimePicker.
' Styles are kept and change nothing.
Namespace Janus.Windows.CalendarCombo

    Public Enum VisualStyle
        Office2010 = 5
    End Enum

    Public Enum OfficeColorScheme
        System = 2
    End Enum

    ''' <summary>Style settings of the drop-down calendar (kept only).</summary>
    Public Class DropDownCalendarSettings
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
    End Class

    Public Class CalendarCombo
        Inherits DateTimePicker

        Private ReadOnly mCalendar As New DropDownCalendarSettings()

        Public Sub New()
            Format = DateTimePickerFormat.Short
        End Sub

        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        Public ReadOnly Property DropDownCalendar As DropDownCalendarSettings
            Get
                Return mCalendar
            End Get
        End Property
    End Class

End Namespace
