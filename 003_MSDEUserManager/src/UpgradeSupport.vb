' Keeps one shared SQLDMO Application instance for the whole project.
Option Strict Off
Option Explicit On 
Imports SQLDMO
Module UpgradeSupport
''' <summary>
''' Created once, on first use of this module.
''' </summary>
Friend SQLDMOApplication_definst As New SQLDMO.Application
End Module
