''' <summary>
''' A hint line of the configuration dialog: an information sign and the hint text (Label1).
''' </summary>
Public Class infoLabelCtl

End Class
