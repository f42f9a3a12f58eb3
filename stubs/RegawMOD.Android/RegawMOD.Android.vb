' Stand-in for the RegawMOD.Android library, which is not served here. It holds only the members
' that the toolbox calls, written from those calls: it runs the adb and fastboot programs found on
' PATH with the command text as their arguments, and reads devices, states and properties from
' their answers.
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Linq

Namespace RegawMOD.Android

    ''' <summary>
    ''' The states that adb devices and fastboot devices report.
    ''' </summary>
    Public Enum DeviceState
        ONLINE
        OFFLINE
        RECOVERY
        SIDELOAD
        UNAUTHORIZED
        FASTBOOT
        UNKNOWN
    End Enum

    Public Class AdbCommand
        Friend ReadOnly Arguments As String

        Friend Sub New(ByVal arguments As String)
            Me.Arguments = arguments
        End Sub
    End Class

    Public Class FastbootCommand
        Friend ReadOnly Arguments As String

        Friend Sub New(ByVal arguments As String)
            Me.Arguments = arguments
        End Sub
    End Class

    Friend Module Runner
        ''' <summary>
        ''' Runs a program with the given arguments and returns what it printed. A non-zero exit
        ''' code throws, carrying the program's error text.
        ''' </summary>
        Function Run(ByVal program As String, ByVal arguments As String) As String
            Dim p As New Process
            With p.StartInfo
                .FileName = program
                .Arguments = arguments
                .UseShellExecute = False
                .CreateNoWindow = True
                .RedirectStandardOutput = True
                .RedirectStandardError = True
            End With
            p.Start()
            Dim errors = p.StandardError.ReadToEndAsync()
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then
                Throw New Exception((program & " " & arguments & ": " & errors.Result & output).Trim())
            End If
            Return output
        End Function
    End Module

    Public NotInheritable Class Adb
        Public Shared Function FormAdbCommand(ByVal command As String) As AdbCommand
            Return New AdbCommand(command)
        End Function

        Public Shared Function ExecuteAdbCommand(ByVal command As AdbCommand) As String
            Return Run("adb", command.Arguments)
        End Function

        Public Shared Sub ExecuteAdbCommandNoReturn(ByVal command As AdbCommand)
            Run("adb", command.Arguments)
        End Sub
    End Class

    Public NotInheritable Class Fastboot
        Public Shared Function FormFastbootCommand(ByVal command As String) As FastbootCommand
            Return New FastbootCommand(command)
        End Function

        Public Shared Function ExecuteFastbootCommand(ByVal command As FastbootCommand) As String
            Return Run("fastboot", command.Arguments)
        End Function

        Public Shared Sub ExecuteFastbootCommandNoReturn(ByVal command As FastbootCommand)
            Run("fastboot", command.Arguments)
        End Sub
    End Class

    Public Class BuildProp
        Private ReadOnly serial As String

        Friend Sub New(ByVal serial As String)
            Me.serial = serial
        End Sub

        Public Function GetProp(ByVal key As String) As String
            Return Run("adb", "-s " & serial & " shell getprop " & key).Trim()
        End Function
    End Class

    Public Class Device
        Private ReadOnly _state As DeviceState
        Private ReadOnly _buildProp As BuildProp

        Friend Sub New(ByVal serial As String, ByVal state As DeviceState)
            _state = state
            _buildProp = New BuildProp(serial)
        End Sub

        ''' <summary>
        ''' The state that the device was listed in when this object was made.
        ''' </summary>
        Public ReadOnly Property State As DeviceState
            Get
                Return _state
            End Get
        End Property

        Public ReadOnly Property BuildProp As BuildProp
            Get
                Return _buildProp
            End Get
        End Property
    End Class

    Public Class AndroidController
        Private Shared _instance As AndroidController

        ''' <summary>
        ''' The shared controller; after Dispose the next read makes a new one.
        ''' </summary>
        Public Shared ReadOnly Property Instance As AndroidController
            Get
                If _instance Is Nothing Then _instance = New AndroidController
                Return _instance
            End Get
        End Property

        ''' <summary>
        ''' Serials of the devices that adb and fastboot list, asked afresh at each read.
        ''' </summary>
        Public ReadOnly Property ConnectedDevices As List(Of String)
            Get
                Return ListDevices().Keys.ToList()
            End Get
        End Property

        Public Function GetConnectedDevice(ByVal serial As String) As Device
            Dim state As DeviceState = DeviceState.UNKNOWN
            ListDevices().TryGetValue(serial, state)
            Return New Device(serial, state)
        End Function

        ''' <summary>
        ''' Nothing to do: ConnectedDevices reads the list afresh each time.
        ''' </summary>
        Public Sub UpdateDeviceList()
        End Sub

        Public Sub WaitForDevice()
            Run("adb", "wait-for-device")
        End Sub

        Public Sub Dispose()
            If _instance Is Me Then _instance = Nothing
        End Sub

        ''' <summary>
        ''' Reads "SERIAL state" lines from adb devices and fastboot devices.
        ''' </summary>
        Private Shared Function ListDevices() As Dictionary(Of String, DeviceState)
            Dim devices As New Dictionary(Of String, DeviceState)
            For Each line As String In Run("adb", "devices").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts() As String = line.Trim().Split({vbTab, " "c}, StringSplitOptions.RemoveEmptyEntries)
                If parts.Length <> 2 Then Continue For
                Select Case parts(1)
                    Case "device" : devices(parts(0)) = DeviceState.ONLINE
                    Case "offline" : devices(parts(0)) = DeviceState.OFFLINE
                    Case "recovery" : devices(parts(0)) = DeviceState.RECOVERY
                    Case "sideload" : devices(parts(0)) = DeviceState.SIDELOAD
                    Case "unauthorized" : devices(parts(0)) = DeviceState.UNAUTHORIZED
                End Select
            Next
            For Each line As String In Run("fastboot", "devices").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts() As String = line.Trim().Split({vbTab, " "c}, StringSplitOptions.RemoveEmptyEntries)
                If parts.Length = 2 AndAlso parts(1) = "fastboot" Then devices(parts(0)) = DeviceState.FASTBOOT
            Next
            Return devices
        End Function
    End Class

    Public NotInheritable Class Signer
        ''' <summary>
        ''' Signs an update.zip whole (signapk -w) with the test key in the toolbox's binaries
        ''' folder, into NAME_signed.zip beside it. The input is left in place.
        ''' </summary>
        Public Shared Sub SignUpdateZip(ByVal path As String)
            Dim binaries As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Android Ultimate Toolbox Pro", "binaries")
            Dim signed As String = IO.Path.Combine(IO.Path.GetDirectoryName(path), IO.Path.GetFileNameWithoutExtension(path) & "_signed.zip")
            Run("java", "-jar """ & IO.Path.Combine(binaries, "signapk.jar") & """ -w """ & IO.Path.Combine(binaries, "testkey.x509.pem") & """ """ &
                IO.Path.Combine(binaries, "testkey.pk8") & """ """ & path & """ """ & signed & """")
        End Sub
    End Class

End Namespace
