' Declares the callback signatures that Toolbox operations report their results through. Twelve
' delegates take a success flag and a message. Three take no arguments: apps restored, deodexed
' files installed and signing finished. The framework-got handler receives a single string. The
' deodex-finished handler receives a success flag plus a DeodexMode, whose two values, Computer
' (0) and Device (1), record where the deodex work ran. The enum is nested in Toolbox, so callers
' refer to it as Toolbox.DeodexMode.
Partial Public Class Toolbox
    Inherits System.Windows.Forms.Form

    Public Delegate Sub AppsInstalledEventHandler(ByVal successful As Boolean, ByVal message As String)
    Public Delegate Sub AppsRestoredEventHandler()
    Public Delegate Sub DataFlashedEventHandler(ByVal successful As Boolean, ByVal message As String)
    Public Delegate Sub DeodexFinishedEventHandler(ByVal successful As Boolean, ByVal mode As Toolbox.DeodexMode)

    Public Enum DeodexMode As Integer
        Computer = 0
        Device = 1
    End Enum

    Public Delegate Sub DeodexedFilesInstalledEventHandler()
    Public Delegate Sub DeviceRootedEventHandler(ByVal successful As Boolean, ByVal message As String)
    Public Delegate Sub DeviceUnrootedEventHandler(ByVal successful As Boolean, ByVal message As String)
    Public Delegate Sub FrameworkGotEventHandler(ByVal sender As String)
    Public Delegate Sub KernelFlashedEventHandler(ByVal successful As Boolean, ByVal message As String)
    Public Delegate Sub PhoneRebootedEventHandler(ByVal successful As Boolean, ByVal message As String)
    Public Delegate Sub RecoveryFlashedEventHandler(ByVal successful As Boolean, ByVal message As String)
    Public Delegate Sub SigningFinishedEventHandler()
    Public Delegate Sub SplashFlashedEventHandler(ByVal successful As Boolean, ByVal message As String)
    Public Delegate Sub SystemFlashedEventHandler(ByVal successful As Boolean, ByVal message As String)
    Public Delegate Sub UninstallFinishedEventHandler(ByVal successful As Boolean, ByVal message As String)
    Public Delegate Sub UpdateStartedEventHandler(ByVal successful As Boolean, ByVal message As String)
    Public Delegate Sub WipeFinishedEventHandler(ByVal successful As Boolean, ByVal message As String)

End Class
