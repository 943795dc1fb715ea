''' <summary>
''' Shown by tmrStartup_Tick while cyveRia disconnects from HomeSeer and ends.
''' </summary>
Public Class frmTerminating

End Class
