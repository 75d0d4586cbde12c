Imports System.IO
Imports Microsoft.Win32
Imports System.Net
Public Class frmMain
    ''' <summary>
    ''' Captured once when the form is created, and then used to build every hard-coded profile path
    ''' under C:\Documents and Settings for the current Windows user.
    ''' </summary>
    Dim mWindowsUser As String = Environment.UserName
    ''' <summary>
    ''' The checked option button decides which error's repair runs. Every repair runs synchronously
    ''' on the UI thread, so the form stays unresponsive until it finishes. Progress is written
    ''' through AppendToLog, and each step usually opens a line with AddCrLf False and closes it
    ''' with a status word.
    ''' </summary>
    Private Sub btnFix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFix.Click
        If optWLM800401f3.Checked = True Then
            AppendToLog("Attempting to fix error 800401f3...", True)
            AppendToLog()
            'Ok, This error is caused by random dll's not being registered so.. Register them :p
            RegisterDLL("Dssenh.dll")
            ' Return values are ignored here, so one failed registration is only logged and the
            ' rest still run. The list and its order match RegisterMessengerDLLs.
            RegisterDLL("Gpkcsp.dll")
            RegisterDLL("Slbcsp.dll")
            RegisterDLL("Sccbase.dll")
            RegisterDLL("Softpub.dll")
            RegisterDLL("Wintrust.dll")
            RegisterDLL("Initpki.dll", "This DLL could take a while, don't panic if the application freezes.")
            RegisterDLL("Rsaenh.dll")
            RegisterDLL("Mssip32.dll")
            RegisterDLL("Cryptdlg.dll")
            RegisterDLL("Msxml3.dll")
            AppendToLog()
            AppendToLog("Finished!  Error 800401f3 should now be fixed.", True)
        ElseIf optWLM80040154.Checked = True Then
            AppendToLog("Attemping to fix error 80040154/80040111...", True)
            AppendToLog()
            ' This is the only repair that checks RegisterDLL's result, and it picks the closing
            ' message from it.
            If RegisterDLL("msxml3.dll") = False Then
                'Failed to register DLL
                AppendToLog()
                AppendToLog("Failed to fix the error, goto http://www.microsoft.com/downloads/details.aspx?familyid=28494391-052b-42ff-9674-f752bdca9582&displaylang=en to download the Microsoft XML Parser.", True)
            Else
                'Sucess for all!
                AppendToLog()
                AppendToLog("Finished!  Errors 80040154 and 80040111 should now be fixed.", True)
            End If
        ElseIf optWLM80004005.Checked = True Then
            'Make sure we got the correct account selected
            If lstAccounts.SelectedItem Is Nothing Then
                ' Account folder paths below are built from the selected item, so nothing is
                ' touched until an account from LoadCacheAccounts has been chosen.
                MsgBox("You must select your messenger account to continue.", MsgBoxStyle.OkOnly, "Error!")
            Else
                AppendToLog("Attempting to fix error 80004005...", True)
                AppendToLog()
                ' The text is shaped like a shell command so the log reads as a transcript;
                ' nothing here is executed.
                AppendToLog("dir """ & "C:\Documents and Settings\" & mWindowsUser & "\Contacts\" & CStr(lstAccounts.SelectedItem) & """")
                'Clear the friends list
                If Directory.Exists("C:\Documents and Settings\" & mWindowsUser & "\Contacts\" & CStr(lstAccounts.SelectedItem)) Then
                    Dim tmpFiles() As String = Directory.GetFiles("C:\Documents and Settings\" & mWindowsUser & "\Contacts\" & CStr(lstAccounts.SelectedItem))
                    ' On an empty folder GetFiles returns an empty array, so LBound is 0, UBound
                    ' is -1 and the loop body never runs. Only top-level files are deleted;
                    ' subfolders are left in place.
                    For VBTmpLoop As Integer = LBound(tmpFiles) To UBound(tmpFiles)
                        AppendToLog("del """ & tmpFiles(VBTmpLoop) & """", True)
                        File.Delete(tmpFiles(VBTmpLoop))
                    Next
                End If

                'OK, that clears any contacts, now clear the cache
                If Directory.Exists("C:\Documents and Settings\" & mWindowsUser & "\Local Settings\Application Data\Microsoft\Windows Live Contacts\" & CStr(lstAccounts.SelectedItem) & "\real") Then
                    AppendToLog("Rmdir /S ""C:\Documents and Settings\" & mWindowsUser & "\Local Settings\Application Data\Microsoft\Windows Live Contacts\" & CStr(lstAccounts.SelectedItem) & "\real""", True)
                    ' The recursive delete removes the folder and everything under it. Any
                    ' exception, such as files still held open, is caught and turned into a
                    ' request to sign out.
                    Try
                        Directory.Delete("C:\Documents and Settings\" & mWindowsUser & "\Local Settings\Application Data\Microsoft\Windows Live Contacts\" & CStr(lstAccounts.SelectedItem) & "\real", True)
                    Catch ex As Exception
                        AppendToLog("ERROR!  Please sign out of Messenger and try again.", True)
                        MsgBox("Error!  Please sign out of Messenger and try again.")
                    End Try
                End If

                ' This runs whether or not the real folder was removed, so a failure there doesn't
                ' stop the shadow folder from being tried.
                If Directory.Exists("C:\Documents and Settings\" & mWindowsUser & "\Local Settings\Application Data\Microsoft\Windows Live Contacts\" & CStr(lstAccounts.SelectedItem) & "\shadow") Then
                    AppendToLog("Rmdir /S ""C:\Documents and Settings\" & mWindowsUser & "\Local Settings\Application Data\Microsoft\Windows Live Contacts\" & CStr(lstAccounts.SelectedItem) & "\shadow""", True)
                    Try
                        Directory.Delete("C:\Documents and Settings\" & mWindowsUser & "\Local Settings\Application Data\Microsoft\Windows Live Contacts\" & CStr(lstAccounts.SelectedItem) & "\shadow", True)
                    Catch ex As Exception
                        AppendToLog("ERROR!  Please sign out of Messenger and try again.", True)
                        MsgBox("Error!  Please sign out of Messenger and try again.")
                    End Try
                End If

                'Ok done that.. I hope :p
                AppendToLog()
                AppendToLog("Messenger Cache Cleared!  Error 80004005 should now be fixed.", True)

            End If
        ElseIf optMSN80048883.Checked = True Then
            'Delete the ppcrlconfig.dll file and redownload it.

            'Get the user consent
            If MsgBox("The application needs to download a file from the internet to complete this request.", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "Connect to the Internet?") = MsgBoxResult.Ok Then
                ' UseMirror does two jobs. After the first download it means "try the mirror", and
                ' after the mirror attempt it means "both downloads failed", which the closing
                ' message checks.
                Dim MyClient As New WebClient
                Dim UseMirror As Boolean = False

                'Delete the file
                File.Delete("C:\Documents and Settings\" & mWindowsUser & "\Application Data\Microsoft\IdentityCRL\ppcrlconfig.dll")

                'Try to redownload the file from the 'official' source
                AppendToLog("Attempting to fix error 80048883...", True)
                AppendToLog()
                ' With AddCrLf False the result word lands on the same log line, for example
                ' "Attempting to download ... Success!".
                AppendToLog("Attempting to download http://clientconfig.passport.net/ppcrlconfig.bin... ", False)
                Try
                    'Nowdays clientconfig isn't up
                    MyClient.DownloadFile("http://clientconfig.passport.net/ppcrlconfig.bin", "C:\Documents and Settings\" & mWindowsUser & "\Application Data\Microsoft\IdentityCRL\ppcrlconfig.dll")
                    UseMirror = False
                Catch ex As Exception
                    UseMirror = True
                End Try

                'Failed to download from Microsoft's server.. Use the mirror server
                If UseMirror = True Then
                    AppendToLog("Failed, Downloading from a mirror... ", False)
                    Try
                        MyClient.DownloadFile("http://files.mirror.example/ppcrlconfig.bin", "C:\Documents and Settings\" & mWindowsUser & "\Application Data\Microsoft\IdentityCRL\ppcrlconfig.dll")
                        UseMirror = False
                    Catch ex As Exception
                        UseMirror = True
                    End Try

                    If UseMirror = True Then
                        AppendToLog("Failed!", True)
                    Else
                        AppendToLog("Success!", True)
                    End If

                Else
                    'Sucessfull download from Microsoft's server
                    AppendToLog("Success!", True)
                End If

                'Finished!
                AppendToLog()

                'If we couldn't download then show an error
                If UseMirror = True Then
                    AppendToLog("Failed to fix error 80048883 because the application could not download the required file.", True)
                Else
                    'Successful download
                    AppendToLog("Finished!  Error 80048883 should now be fixed.", True)
                End If

            End If
        ElseIf optMSN80048820.Checked = True Then
            'Resyncs the clock using "Windows Time" service in W2k/XP/2003
            'W2k's Windows Time service doesn't work with all W2k hardware so if this doesn't work they can use NTP V.3 RFC 1305

            AppendToLog("Attempting to fix error 80048820...", True)
            AppendToLog()

            'Synchronize system clock
            AppendToLog("Synchronizing system clock with the Windows Time service... ", False)
            Dim proc As New System.Diagnostics.Process
            ' The Windows time tool is run with /resync and no window.
            proc.StartInfo.FileName = "w32tm"
            proc.StartInfo.Arguments = "/resync"
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            proc.StartInfo.CreateNoWindow = True

            proc.Start()
            'The time is synchronized and the timeout is 60 seconds. The default timeout in w32tm is only 3 seconds so it fails most of the time.
            proc.WaitForExit(60000)

            ' WaitForExit(60000) returns after at most 60 seconds. If the process is still running
            ' it is killed and logged as a timeout. "Success!" only means it exited; its exit code
            ' isn't checked.
            If proc.HasExited = False Then
                proc.Kill()
                AppendToLog("Timeout!", True)
            Else
                AppendToLog("Success!", True)
            End If

            ' The same DLL set as the first repair is registered as part of this fix.
            RegisterMessengerDLLs()

            'Disabling Proxy
            AppendToLog("Disabling Proxy... ", False)
            Dim localKey As RegistryKey

            'Disable the proxy
            localKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings", True)
            ' Setting ProxyEnable to 0 under the current user's Internet Settings turns off the
            ' system proxy. Other proxy values are left as they are.
            localKey.SetValue("ProxyEnable", 0, Microsoft.Win32.RegistryValueKind.DWord)
            localKey.Close()
            AppendToLog("Done!", True)

            'Finished!
            AppendToLog("")
            AppendToLog("Finished!  Error 80048820 should now be fixed.", True)
        ElseIf optMSN80070190.Checked = True Then
            AppendToLog("Attempting to fix error 80070190/80070193/800701f7...", True)
            AppendToLog()
            AppendToLog("Disabling Proxys... ", False)
            'Disable the proxy setting in msn messenger, etc..
            Dim localKey As RegistryKey

            ' This key may not exist, so the result is checked for Nothing before writing. When it
            ' is missing, only the system proxy step below runs.
            localKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\MSNMessenger", True)

            'Get rid of the MSN Proxy settings
            If localKey IsNot Nothing Then
                ' The SOCKS4 server name is blanked, and each Use* value is overwritten with a
                ' zero-length binary.
                localKey.SetValue("SOCKS4Server", "", Microsoft.Win32.RegistryValueKind.String)
                localKey.SetValue("UseHTTP", New Byte() {}, Microsoft.Win32.RegistryValueKind.Binary)
                localKey.SetValue("UseSOCKS4", New Byte() {}, Microsoft.Win32.RegistryValueKind.Binary)
                localKey.SetValue("UseSOCKS5", New Byte() {}, Microsoft.Win32.RegistryValueKind.Binary)
                localKey.SetValue("UseTCP", New Byte() {}, Microsoft.Win32.RegistryValueKind.Binary)
                localKey.Close()
            End If

            'Disable the proxy
            localKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings", True)
            localKey.SetValue("ProxyEnable", 0, Microsoft.Win32.RegistryValueKind.DWord)
            localKey.Close()

            AppendToLog("Done!", True)
            'Finished!
            AppendToLog()
            AppendToLog("Finished!  Error 80070190/80070193/800701f7 should now be fixed.  If not, check your firewall settings and the Live service status.", True)
        ElseIf optMSN80048848.Checked = True Then
            ' This option only explains the error; nothing is changed on the machine.
            MsgBox("This error occurs when Messenger can't connect to the internet.  Make sure that you're connected to the internet and that your firewall isn't blocking Messenger.  You can also try using the 80070190 fix to disable proxies.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Info")
        ElseIf optMSN80072745.Checked = True Then
            ' The message box blocks until the user presses Ok, so the steps below start only
            ' after they confirm the client is closed.
            MsgBox("This fix requires you to exit Messenger, Please close Messenger then press Ok", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "User Action Required")
            AppendToLog("Attempting to fix error 80072745...", True)
            AppendToLog()
            AppendToLog("Performing Internet Explorer interaction (Note: Application will freeze for 10 seconds)... ", False)

            'Try to manually run the registry changes you need to get IE7 online.. If we do it manually then you dont have to run IE or open the 'The page cannot be displayed' error.

            'First open the registry and turn on the key then open IE for 5 seconds then close, then turn off the key and open IE for 5 seconds
            Dim localKey As RegistryKey

            localKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings", True)
            ' The sequence is: mark the user offline, launch the browser for 5 seconds, kill it,
            ' mark online, then launch it again for 5 seconds. The key stays open so the same
            ' handle writes the reset value before it is closed.
            localKey.SetValue("GlobalUserOffline", 1, Microsoft.Win32.RegistryValueKind.DWord)

            Dim Proc As New System.Diagnostics.Process

            Proc.StartInfo.FileName = "iexplore"
            Proc.StartInfo.Arguments = ""
            Proc.StartInfo.WindowStyle = ProcessWindowStyle.Minimized

            Proc.Start()
            ' Sleeping on the UI thread freezes the form, which is why the log warns of a
            ' 10-second freeze (two 5-second sleeps).
            System.Threading.Thread.Sleep(5000)
            If Not Proc.HasExited Then Proc.Kill()

            localKey.SetValue("GlobalUserOffline", 0, Microsoft.Win32.RegistryValueKind.DWord)
            localKey.Close()
            ' Start reuses the same StartInfo, so a second browser process is launched after the
            ' offline flag is cleared.
            Proc.Start()
            System.Threading.Thread.Sleep(5000)
            If Not Proc.HasExited Then Proc.Kill()
            AppendToLog("Done!", True)

            'Flush the DNS cache
            AppendToLog("Flushing DNS Cache... ", False)

            ' The Process object is reused with new StartInfo settings. WaitForExit without a
            ' timeout blocks until ipconfig finishes flushing the DNS cache.
            Proc.StartInfo.FileName = "ipconfig"
            Proc.StartInfo.Arguments = "/flushdns"
            Proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            Proc.StartInfo.CreateNoWindow = True
            Proc.Start()
            Proc.WaitForExit()
            AppendToLog("Done!", True)
            'Finished!
            AppendToLog()
            AppendToLog("Finished!  Error 80072745 should be fixed.", True)
            MsgBox("If error 80072745 was not fixed by this application then you should reboot your computer and/or modem and router.", MsgBoxStyle.Information, "Additional Info")
        ElseIf optOther.Checked = True Then
            ' This is informational only; it points the user at the other buttons.
            MsgBox("If the error message you are getting is not listed here then click the ""Generic Fix"" button.  If that doesn't work then try all the available fixes.  If messenger still does not work after that then goto http://forum.example and ask for help there.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Unknown Error")
        End If
    End Sub

    ''' <summary>
    ''' The whole log text is rebuilt on each call, and each call raises TextChanged, which scrolls
    ''' and repaints. With no arguments it adds an empty line. For example, AppendToLog("Done!",
    ''' True) adds "Done!" plus CrLf, while passing False leaves the line open for the next call.
    ''' </summary>
    Public Sub AppendToLog(Optional ByVal Text As String = "", Optional ByVal AddCrLf As Boolean = True)
        txtDebug.Text = txtDebug.Text & Text & IIf(AddCrLf = True, vbCrLf, "")
    End Sub

    ''' <summary>
    ''' Returns True only if constructing DllRegServer and calling Register both complete without an
    ''' exception. Any exception is swallowed, logged as "Failed!", and reported as False.
    ''' </summary>
    Public Function RegisterDLL(ByVal Dll As String, Optional ByVal AdditionalText As String = "") As Boolean
        ' Example: RegisterDLL("Initpki.dll", "slow") logs "RegDll Initpki.dll (Note: slow)... "
        ' and leaves the line open for the result word.
        AppendToLog("RegDll " & Dll & IIf(AdditionalText = "", "", " (Note: " & AdditionalText & ")") & "... ", False)
        Try
            Dim objDLL As New DllRegServer(Dll)
            objDLL.Register()

            'If we get here there was no error
            AppendToLog("Success!", True)
            objDLL = Nothing
            Return True
        Catch ex As Exception
            'Error registering the DLL :(
            AppendToLog("Failed!", True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Registers the fixed DLL list in order, ignoring each result; failures appear only in the
    ''' log. It is shared by the 80048820 repair and the register button.
    ''' </summary>
    Public Sub RegisterMessengerDLLs()
        'Windows Live Messenger
        RegisterDLL("Dssenh.dll")
        RegisterDLL("Gpkcsp.dll")
        RegisterDLL("Slbcsp.dll")
        RegisterDLL("Sccbase.dll")
        RegisterDLL("Softpub.dll")
        RegisterDLL("Wintrust.dll")
        RegisterDLL("Initpki.dll", "This DLL could take a while, don't panic if the application freezes.")
        RegisterDLL("Rsaenh.dll")
        RegisterDLL("Mssip32.dll")
        RegisterDLL("Cryptdlg.dll")
        RegisterDLL("Msxml3.dll")
    End Sub

    Private Sub txtDebug_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDebug.TextChanged
        'Autoscroll
        txtDebug.SelectionStart = Len(txtDebug.Text)
        ' Because repairs block the UI thread, the control would not repaint by itself mid-repair.
        ' Update forces a repaint so each appended line shows as it happens.
        txtDebug.ScrollToCaret()
        'Update the textbox
        txtDebug.Update()
    End Sub

    ''' <summary>
    ''' Fills the account list with the name of each subfolder in the user's contacts cache. The
    ''' list is cleared first, so when the base folder is missing it ends up empty rather than
    ''' stale. These names are later joined into the Contacts and cache paths by the 80004005
    ''' repair.
    ''' </summary>
    Private Sub LoadCacheAccounts()
        Dim tmpInt As Integer
        Dim tmpDI As System.IO.DirectoryInfo
        lstAccounts.Items.Clear()
        If Not System.IO.Directory.Exists("C:\Documents and Settings\" & mWindowsUser & "\Local Settings\Application Data\Microsoft\Windows Live Contacts") Then Exit Sub
        Dim dirs() As String = System.IO.Directory.GetDirectories("C:\Documents and Settings\" & mWindowsUser & "\Local Settings\Application Data\Microsoft\Windows Live Contacts")
        For tmpInt = LBound(dirs) To UBound(dirs)
            tmpDI = New System.IO.DirectoryInfo(dirs(tmpInt))
            ' DirectoryInfo.Name gives only the last path segment, so the list holds bare account
            ' folder names rather than full paths.
            lstAccounts.Items.Add(tmpDI.Name)
        Next

    End Sub

    Private Sub optWLM80004005_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWLM80004005.CheckedChanged
        'Load the cache
        LoadCacheAccounts()
        ' CheckedChanged fires on both checking and unchecking, so the list is reloaded either
        ' way. The account panel is shown only while this option is checked.
        grpSelectAccount.Visible = optWLM80004005.Checked
    End Sub

    Private Sub btnRefreshCache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshCache.Click
        ' Lets the user rescan the account folders without toggling the option, for example after
        ' signing in with another account.
        LoadCacheAccounts()
    End Sub

    Private Sub btnRegisterDLLs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegisterDLLs.Click
        AppendToLog("This will register the DLLs that normally cause messenger problems.", True)
        AppendToLog()
        ' The log is bracketed with blank lines and a closing "Finished." so the run stands apart
        ' from earlier output.
        RegisterMessengerDLLs()
        AppendToLog()
        AppendToLog("Finished.", True)
    End Sub

    Private Sub btnAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        'Show the about screen
        Dim frmAbout As New frmAbout()
        ' Passing Me as the owner makes the about window modal over this form until it is closed.
        frmAbout.ShowDialog(Me)
    End Sub
End Class
