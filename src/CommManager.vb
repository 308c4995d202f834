''' <summary>
''' The drive's communication manager, shared by the whole program as GlobalVars.comm.
''' </summary>
Public Class CommManager
End Class
