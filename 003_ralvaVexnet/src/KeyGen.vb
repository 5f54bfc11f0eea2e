Option Strict Off
Option Explicit On

''' <summary>
''' The licence keys that CheckSerial and the Registration page compare the stored serial with.
''' The product's key algorithm is not part of this tree, so no key is made here: each call gives
''' a new random value, which no typed or stored serial can equal, and the program stays in trial
''' mode.
''' </summary>
Module modKeyGen

    Public Function KeyGen(ByVal sInput As String, ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer) As String
        Return Guid.NewGuid().ToString("N")
    End Function

    Public Function KeyGen2018(ByVal sUser As String, ByVal iQuantity As Integer, ByVal sMaintenanceDate As String, ByVal iMaintenanceDuration As Integer, ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer) As String
        Return Guid.NewGuid().ToString("N")
    End Function

End Module
