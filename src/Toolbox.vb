' Code-behind for a Windows Forms toolbox window whose buttons, group boxes, output text box and
' context menu are held in WithEvents fields and built by InitializeComponent when the form is
' constructed. The form also holds an Android controller, a device and its serial, and the user's
' application data folder path for work done from this window. It declares custom events, each
' with its own handler delegate type, that the form can raise when a device operation finishes. It
' also keeps option fields (wipe flags, deodex folders and switches, a framework path and an align
' setting) for those operations.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Toolbox
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets handler methods attach to their events through
    ''' Handles clauses, and the attachment follows the field if it is reassigned.
    ''' </summary>
    Friend WithEvents grpZipManagement As System.Windows.Forms.GroupBox
    Friend WithEvents btnSignUpdate As System.Windows.Forms.Button
    Friend WithEvents btnCreateUpdate As System.Windows.Forms.Button
    Friend WithEvents grpFileManagement As System.Windows.Forms.GroupBox
    Friend WithEvents btnFileManager As System.Windows.Forms.Button
    Friend WithEvents grpOSManagement As System.Windows.Forms.GroupBox
    Friend WithEvents btnFlashSplash As System.Windows.Forms.Button
    Friend WithEvents btnFlashData As System.Windows.Forms.Button
    Friend WithEvents btnFlashSystem As System.Windows.Forms.Button
    Friend WithEvents btnFlashUpdate As System.Windows.Forms.Button
    Friend WithEvents btnFlashRecovery As System.Windows.Forms.Button
    Friend WithEvents btnFlashKernel As System.Windows.Forms.Button
    Friend WithEvents grpRootManagement As System.Windows.Forms.GroupBox
    Friend WithEvents btnRootYourDevice As System.Windows.Forms.Button
    Friend WithEvents btnCheckRoot As System.Windows.Forms.Button
    Friend WithEvents grpLogging As System.Windows.Forms.GroupBox
    Friend WithEvents btnLogger As System.Windows.Forms.Button
    Friend WithEvents grpAppManagement As System.Windows.Forms.GroupBox
    Friend WithEvents btnUninstallApk As System.Windows.Forms.Button
    Friend WithEvents btnInstallApk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpBackupRestore As System.Windows.Forms.GroupBox
    Friend WithEvents btnBackupManager As System.Windows.Forms.Button
    Friend WithEvents grpDeviceIDConfig As System.Windows.Forms.GroupBox
    Friend WithEvents btnEditAndroidVersion As System.Windows.Forms.Button
    Friend WithEvents btnEditBuildNumber As System.Windows.Forms.Button
    Friend WithEvents btnEditDeviceName As System.Windows.Forms.Button
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents btnClearOutput As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents grpMD5SumCheck As System.Windows.Forms.GroupBox
    Friend WithEvents btnCheckMD5 As System.Windows.Forms.Button
    Friend WithEvents grpRebooter As System.Windows.Forms.GroupBox
    Friend WithEvents btnRebootBootloader As System.Windows.Forms.Button
    Friend WithEvents btnRebootRecovery As System.Windows.Forms.Button
    Friend WithEvents btnNormalReboot As System.Windows.Forms.Button
    Friend WithEvents grpBootloaderTools As System.Windows.Forms.GroupBox
    Friend WithEvents btnLockBootloader As System.Windows.Forms.Button
    Friend WithEvents btnUnlockBootloader As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnRebootFromFastboot As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grpWipe As System.Windows.Forms.GroupBox
    Friend WithEvents btnWipe As System.Windows.Forms.Button
    Friend WithEvents btnUnrootYourDevice As System.Windows.Forms.Button
    Friend WithEvents picMenu As System.Windows.Forms.PictureBox
    Friend WithEvents cmsMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WatchTheVideoReviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WhatsNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDeodexAPK As System.Windows.Forms.Button
    Friend WithEvents btnSignAPK As System.Windows.Forms.Button
    Friend WithEvents btnRepackAPK As System.Windows.Forms.Button
    Friend WithEvents btnUnpackAPK As System.Windows.Forms.Button
    Friend WithEvents btnZipAlignAPK As System.Windows.Forms.Button
    Friend WithEvents btnRestoreApps As System.Windows.Forms.Button
    Friend WithEvents btnBackupApps As System.Windows.Forms.Button

#Region " Variable Declarations "
    ''' <summary>
    ''' AndroidController.Instance is read from the RegawMOD library each time a Toolbox is
    ''' constructed. VB runs instance field initializers before the constructor body, so this field
    ''' is already set when InitializeComponent runs.
    ''' </summary>
    Public android As RegawMOD.Android.AndroidController = RegawMOD.Android.AndroidController.Instance
    ''' <summary>
    ''' Starts as Nothing and is only set by code outside this declaration, so any use must allow
    ''' for no device being selected yet.
    ''' </summary>
    Public device As RegawMOD.Android.Device
    ''' <summary>
    ''' Starts as Nothing until assigned.
    ''' </summary>
    Public strAndroidSerial As String

    'Get application data folder path
    Public AppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
#End Region

#Region " Events and Handlers "

    '***TOOLBOX EVENTS****
    '********************************

    'Custom Events
    '***********************

    'Sign Update
    Public Event SigningFinished As SigningFinishedEventHandler

    'Flash Menu
    Public Event KernelFlashed As KernelFlashedEventHandler
    ''' <summary>
    ''' These declarations give a separate event for each flash target, so a listener can subscribe
    ''' to just the one it needs.
    ''' </summary>
    Public Event RecoveryFlashed As RecoveryFlashedEventHandler
    Public Event SystemFlashed As SystemFlashedEventHandler
    Public Event DataFlashed As DataFlashedEventHandler
    Public Event SplashFlashed As SplashFlashedEventHandler
    Public Event UpdateStarted As UpdateStartedEventHandler

    'Install Menu
    Public Event AppsInstalled As AppsInstalledEventHandler

    'Uninstall Menu
    Public Event UninstallFinished As UninstallFinishedEventHandler

    'Root Menu
    Public Event DeviceRooted As DeviceRootedEventHandler

    'Unroot Menu
    Public Event DeviceUnrooted As DeviceUnrootedEventHandler

    'Reboot Menu
    Public Event PhoneRebooted As PhoneRebootedEventHandler

    ''' <summary>
    ''' Any subscriber to WipeFinished runs when this form raises it. With none attached, RaiseEvent
    ''' does nothing.
    ''' </summary>
    Public Event WipeFinished As WipeFinishedEventHandler

    ''' <summary>
    ''' These five wipe flags are private and all start as False, so they can only be changed from
    ''' inside this class.
    ''' </summary>
    Private wipeSystem As Boolean
    Private wipeBoot As Boolean
    Private wipeData As Boolean
    Private wipeCache As Boolean
    Private wipeRecovery As Boolean

    'Unpack APK Menu
    Public Event APKUnpacked As APKUnpackedEventHandler

    'Repack APK Menu
    Public Event APKRepacked As APKRepackedEventHandler

    'Sign APK Menu
    Public Event APKSigned As APKSignedEventHandler

    ''' <summary>
    ''' These deodex settings are Public, so code outside this form can read or set the folder paths
    ''' and the system app and framework switches. The paths start as Nothing and both Booleans
    ''' start as False.
    ''' </summary>
    Public odexedFilesLocation As String
    Public deodexedFilesLocation As String
    Public deodexSystemApp As Boolean
    Public deodexSystemFramework As Boolean

    'Deodex Menu
    Public Event DeodexFinished As DeodexFinishedEventHandler

    'Install Deodexed Files Menu
    Public Event DeodexedFilesInstalled As DeodexedFilesInstalledEventHandler

    'Get Framework Menu
    Public Event FrameworkGot As FrameworkGotEventHandler

    ''' <summary>
    ''' Starts as an empty string rather than Nothing.
    ''' </summary>
    Private framePath As String = ""

    'Align APKs Menu

    Public Event APKsAligned As APKsAlignedEventHandler

    ''' <summary>
    ''' Public and starts at 1, so other code can change it before any align work reads it.
    ''' </summary>
    Public AlignAgent As Integer = 1

    'App Backup Menu
    Public Event AppBackupFinished As AppBackupFinishedEventHandler

    'Restore App Menu
    Public Event AppsRestored As AppsRestoredEventHandler

#End Region

    ''' <summary>
    ''' Every control exists only after InitializeComponent returns, so any setup that touches
    ''' controls must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form still releases its window handle and child
        ' controls even if disposing the component container throws.
        Try
            ' When disposing is False the call comes from finalization, and managed objects such
            ' as the container must not be touched. The Nothing check covers a form whose
            ' container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing disposing through lets the Form base class choose the same managed or
            ' unmanaged cleanup path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
