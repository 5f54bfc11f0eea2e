''' <summary>
''' The configuration dialog's view: the default pages or all (expert) pages.
''' </summary>
Public Enum cview
    DefaultView
    ExpertView
End Enum
