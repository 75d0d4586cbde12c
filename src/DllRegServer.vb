'Registers a DLL the way Windows does it: regsvr32 loads the DLL and calls its DllRegisterServer.
Public Class DllRegServer
    Dim mDll As String

    Public Sub New(ByVal Dll As String)
        mDll = Dll
    End Sub

    Public Sub Register()
        Dim proc As New System.Diagnostics.Process
        proc.StartInfo.FileName = "regsvr32"
        proc.StartInfo.Arguments = "/s """ & mDll & """"
        proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        proc.StartInfo.CreateNoWindow = True

        'Throws when regsvr32 can't be started
        proc.Start()
        proc.WaitForExit()
        If proc.ExitCode <> 0 Then
            Throw New Exception("regsvr32 could not register " & mDll & " (exit code " & proc.ExitCode & ").")
        End If
    End Sub
End Class
