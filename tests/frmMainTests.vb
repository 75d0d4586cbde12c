Imports System.IO
Imports System.Net
Imports Microsoft.Win32

'Each job of frmMain, run as a user runs it: on the stand-ins of stubs/, from a scratch working
'directory that stands in for the Windows drive.
Public Class frmMainTests
    Implements IDisposable

    ''' <summary>
    ''' Key under HKCU holding the proxy and offline switches; tests set ProxyEnable beforehand so a
    ''' reset to 0 can be seen afterwards.
    ''' </summary>
    Const InternetSettings As String = "Software\Microsoft\Windows\CurrentVersion\Internet Settings"
    ''' <summary>
    ''' Each name must show up in the log as a "RegDll NAME... Success!" line for
    ''' AssertDllsRegistered to pass.
    ''' </summary>
    Shared ReadOnly Dlls() As String = {"Dssenh.dll", "Gpkcsp.dll", "Slbcsp.dll", "Sccbase.dll", "Softpub.dll", "Wintrust.dll", "Initpki.dll", "Rsaenh.dll", "Mssip32.dll", "Cryptdlg.dll", "Msxml3.dll"}
    ''' <summary>
    ''' Profile folder that the 80004005 and 80048883 tests fill with files before they click Fix.
    ''' </summary>
    ReadOnly Home As String = "C:\Documents and Settings\" & Environment.UserName
    ''' <summary>
    ''' Field initializers run before the constructor body, so this holds the directory from before
    ''' the switch to Scratch.
    ''' </summary>
    ReadOnly OldDirectory As String = Directory.GetCurrentDirectory()
    ''' <summary>
    ''' A random name gives each test instance its own folder, which Dispose deletes with everything
    ''' in it.
    ''' </summary>
    ReadOnly Scratch As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ReadOnly Main As New frmMain

    ''' <summary>
    ''' The order matters: the folder must exist and be the working directory before the form is
    ''' shown, so relative paths the form uses resolve inside it.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Scratch)
        Directory.SetCurrentDirectory(Scratch)
        Main.Show()
    End Sub

    ''' <summary>
    ''' The old directory is restored first so that Scratch is no longer the working directory when
    ''' it is removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Close()
        Directory.SetCurrentDirectory(OldDirectory)
        Directory.Delete(Scratch, True)
    End Sub

    'Clicks the button and answers each box that opens with its button named Reply; returns their captions.
    Private Function Click(ByVal button As Button, Optional ByVal reply As String = "OK") As List(Of String)
        ' Holds the caption of each box that was answered, in the order the boxes appeared.
        Dim captions As New List(Of String)
        ' PerformClick blocks while a modal box runs, but this timer still ticks on the UI thread,
        ' so the boxes get answered from here.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms
                                       For Each control As Control In box.Controls
                                           ' Main is skipped so its own buttons are never pressed.
                                           ' Only a box's direct child controls are searched, and
                                           ' only one box is answered per tick; a later box is
                                           ' caught on a later tick.
                                           If box IsNot Main AndAlso TypeOf control Is Button AndAlso control.Text = reply Then
                                               captions.Add(box.Text)
                                               CType(control, Button).PerformClick()
                                               Return
                                           End If
                                       Next
                                   Next
                               End Sub
        timer.Start()
        button.PerformClick()
        ' By the time PerformClick returns, every box has been answered, so the timer is no longer
        ' needed.
        timer.Dispose()
        Return captions
    End Function

    ''' <summary>
    ''' Checking the option can change the form by itself (the 80004005 test shows an account list),
    ''' so it is set before Fix is clicked.
    ''' </summary>
    Private Function Fix(ByVal errorOption As RadioButton, Optional ByVal reply As String = "OK") As List(Of String)
        errorOption.Checked = True
        Return Click(Main.btnFix, reply)
    End Function

    Private Sub AssertDllsRegistered()
        For Each dll As String In Dlls
            ' The optional group lets a "(Note: ...)" remark sit between the DLL name and the
            ' dots.
            Assert.Matches("RegDll " & dll & "( \(Note: [^)]*\))?\.\.\. Success!", Main.txtDebug.Text)
        Next
    End Sub

    Private Function Key(ByVal name As String) As RegistryKey
        ' CreateSubKey opens the key or creates it, so tests can write to keys that are not there
        ' yet.
        Return Registry.CurrentUser.CreateSubKey(name)
    End Function

    <Fact>
    Public Sub MainWindowOpensAndAboutShowsTheAboutScreen()
        Assert.NotNull(Main.Icon)
        ' Only radio buttons placed directly in GroupBox1 are counted.
        Assert.Equal(9, Main.GroupBox1.Controls.OfType(Of RadioButton).Count())
        Assert.Equal({"About"}, Click(Main.btnAbout))
    End Sub

    <Fact>
    Public Sub GenericFixRegistersTheDlls()
        Click(Main.btnRegisterDLLs)
        AssertDllsRegistered()
        Assert.EndsWith("Finished." & vbCrLf, Main.txtDebug.Text)
    End Sub

    <Fact>
    Public Sub Fix800401f3RegistersTheDlls()
        Fix(Main.optWLM800401f3)
        AssertDllsRegistered()
        Assert.EndsWith("Finished!  Error 800401f3 should now be fixed." & vbCrLf, Main.txtDebug.Text)
    End Sub

    <Fact>
    Public Sub Fix80040154RegistersMsxml3OrPointsToTheXmlParser()
        Fix(Main.optWLM80040154)
        Assert.Contains("RegDll msxml3.dll... Success!", Main.txtDebug.Text)
        Assert.EndsWith("Finished!  Errors 80040154 and 80040111 should now be fixed." & vbCrLf, Main.txtDebug.Text)

        'regsvr32 fails, then can't be found
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        ' The Finally restores PATH so that later tests find the real regsvr32.
        Try
            Directory.CreateDirectory("failing")
            ' A script that exits with 5, so regsvr32 starts but reports failure.
            File.WriteAllText("failing/regsvr32", "#!/bin/sh" & vbLf & "exit 5" & vbLf)
            Process.Start("chmod", "+x failing/regsvr32").WaitForExit()
            ' First case: the failing script is found ahead of the real one. Second case: no
            ' regsvr32 can be found at all. Both must log Failed and point to the XML Parser
            ' download.
            For Each failingPath As String In {Scratch & "/failing:" & path, "/nowhere"}
                Environment.SetEnvironmentVariable("PATH", failingPath)
                ' Cleared so the checks below see only this run.
                Main.txtDebug.Text = ""
                ' Clicked without the answering timer, so this path has to finish without opening
                ' a modal box.
                Main.btnFix.PerformClick()
                Assert.Contains("RegDll msxml3.dll... Failed!", Main.txtDebug.Text)
                Assert.Contains("to download the Microsoft XML Parser.", Main.txtDebug.Text)
            Next
        Finally
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Sub

    <Fact>
    Public Sub Fix80004005ClearsTheSelectedAccountsCache()
        'Each name stands for a path of the Windows profile: the accounts are the folders in the cache's
        Dim cache As String = Home & "\Local Settings\Application Data\Microsoft\Windows Live Contacts"
        ' Each account gets real and shadow cache folders plus a contacts folder holding one file,
        ' so it can be checked which account was cleared.
        For Each account As String In {"a@example.com", "b@example.com"}
            Directory.CreateDirectory(Path.Combine(cache, account))
            Directory.CreateDirectory(cache & "\" & account & "\real")
            Directory.CreateDirectory(cache & "\" & account & "\shadow")
            Directory.CreateDirectory(Home & "\Contacts\" & account)
            File.WriteAllText(Path.Combine(Home & "\Contacts\" & account, "contact.xml"), "")
        Next
        ' Checking the option shows the account group and lists the folders found in the cache.
        Main.optWLM80004005.Checked = True
        Assert.True(Main.grpSelectAccount.Visible)
        Assert.Equal({"a@example.com", "b@example.com"}, Main.lstAccounts.Items.Cast(Of String).OrderBy(Function(s) s))
        ' A folder added later appears only after Refresh, which brings the count to 3.
        Directory.CreateDirectory(Path.Combine(cache, "c@example.com"))
        Main.btnRefreshCache.PerformClick()
        Assert.Equal(3, Main.lstAccounts.Items.Count)

        ' With no account selected, Fix shows an "Error!" box and touches no folder or log.
        Assert.Equal({"Error!"}, Click(Main.btnFix))
        Assert.True(Directory.Exists(cache & "\a@example.com\real"))
        Assert.Equal("", Main.txtDebug.Text)

        ' Only the selected account's cache folders and contact files go; account b keeps both.
        Main.lstAccounts.SelectedItem = "a@example.com"
        Click(Main.btnFix)
        Assert.Empty(Directory.GetFiles(Home & "\Contacts\a@example.com"))
        Assert.False(Directory.Exists(cache & "\a@example.com\real") OrElse Directory.Exists(cache & "\a@example.com\shadow"))
        Assert.Single(Directory.GetFiles(Home & "\Contacts\b@example.com"))
        Assert.True(Directory.Exists(cache & "\b@example.com\real") AndAlso Directory.Exists(cache & "\b@example.com\shadow"))
        Assert.Contains("Messenger Cache Cleared!", Main.txtDebug.Text)

        'An account with no contacts folder has its cache cleared all the same
        Directory.CreateDirectory(cache & "\c@example.com\real")
        Main.lstAccounts.SelectedItem = "c@example.com"
        Click(Main.btnFix)
        Assert.False(Directory.Exists(cache & "\c@example.com\real"))
    End Sub

    <Fact>
    Public Sub Fix80048883DownloadsTheConfigFromTheMirror()
        Dim config As String = Home & "\Application Data\Microsoft\IdentityCRL\ppcrlconfig.dll"
        ' The stub server serves HOST/PATH from its folder, so this file is what a download from
        ' the mirror host returns.
        Dim mirror As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/ConfigServer/files.mirror.example/ppcrlconfig.bin")
        ' Writing "old" shows whether the fix overwrote the file.
        File.WriteAllText(config, "old")

        ' Answering Cancel aborts the fix: the file and the log stay unchanged.
        Assert.Equal({"Connect to the Internet?"}, Fix(Main.optMSN80048883, "Cancel"))
        Assert.Equal("old", File.ReadAllText(config))
        Assert.Equal("", Main.txtDebug.Text)

        ' Answered OK this time: the first server fails, so the file comes from the mirror.
        Click(Main.btnFix)
        Assert.Equal(File.ReadAllBytes(mirror), File.ReadAllBytes(config))
        Assert.Contains("Failed, Downloading from a mirror... Success!", Main.txtDebug.Text)
        Assert.EndsWith("Finished!  Error 80048883 should now be fixed." & vbCrLf, Main.txtDebug.Text)

        'Neither server can be reached
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        Try
            ' Every request goes through this proxy, so both downloads fail here; the Finally puts
            ' the previous proxy back.
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:9/")
            Click(Main.btnFix)
            Assert.EndsWith("Failed to fix error 80048883 because the application could not download the required file." & vbCrLf, Main.txtDebug.Text)
        Finally
            WebRequest.DefaultWebProxy = proxy
        End Try
    End Sub

    <Fact>
    Public Sub Fix80048820ResyncsTheClockAndDisablesTheProxy()
        Key(InternetSettings).SetValue("ProxyEnable", 1)
        Fix(Main.optMSN80048820)
        Assert.Contains("Windows Time service... Success!", Main.txtDebug.Text)
        AssertDllsRegistered()
        Assert.Contains("Disabling Proxy... Done!", Main.txtDebug.Text)
        ' Besides syncing the clock and registering the DLLs, the fix turns the proxy off.
        Assert.Equal(0, Key(InternetSettings).GetValue("ProxyEnable"))
        Assert.EndsWith("Finished!  Error 80048820 should now be fixed." & vbCrLf, Main.txtDebug.Text)
    End Sub

    <Fact>
    Public Sub Fix80070190EmptiesTheMessengerProxySettings()
        Key(InternetSettings).SetValue("ProxyEnable", 1)
        ' A nonempty value, so that emptying it can be seen.
        Key("Software\Microsoft\MSNMessenger").SetValue("SOCKS4Server", "socks.example:1080")
        Fix(Main.optMSN80070190)
        Dim messenger As RegistryKey = Key("Software\Microsoft\MSNMessenger")
        Assert.Equal("", messenger.GetValue("SOCKS4Server"))
        For Each name As String In {"UseHTTP", "UseSOCKS4", "UseSOCKS5", "UseTCP"}
            'Once the key is closed, Mono's registry store reads an empty binary value back as none
            Assert.Empty(If(CType(messenger.GetValue(name), Byte()), New Byte() {}))
        Next
        ' The proxy switch is reset here as well.
        Assert.Equal(0, Key(InternetSettings).GetValue("ProxyEnable"))
        Assert.Contains("Finished!  Error 80070190/80070193/800701f7 should now be fixed.", Main.txtDebug.Text)
    End Sub

    <Fact>
    Public Sub Fix80048848ShowsInfo()
        ' This error only opens an "Info" box and logs nothing.
        Assert.Equal({"Info"}, Fix(Main.optMSN80048848))
        Assert.Equal("", Main.txtDebug.Text)
    End Sub

    <Fact>
    Public Sub Fix80072745TogglesOfflineModeAndFlushesDns()
        ' Two boxes open in this order, and the offline flag ends up at 0.
        Assert.Equal({"User Action Required", "Additional Info"}, Fix(Main.optMSN80072745))
        Assert.Equal(0, Key(InternetSettings).GetValue("GlobalUserOffline"))
        Assert.Contains("Flushing DNS Cache... Done!", Main.txtDebug.Text)
        Assert.EndsWith("Finished!  Error 80072745 should be fixed." & vbCrLf, Main.txtDebug.Text)
    End Sub

    <Fact>
    Public Sub OtherErrorShowsUnknownError()
        ' The catch-all option opens a single "Unknown Error" box.
        Assert.Equal({"Unknown Error"}, Fix(Main.optOther))
    End Sub
End Class
