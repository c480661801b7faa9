' The jobs of ../shared/JOBS.md, run through Form1 in the stand-in Windows that tests/run lays out.
Public Class Form1Tests
    ''' <summary>
    ''' The windir environment variable gives the system32 path; each test creates the folder and
    ''' writes only the files it needs there for Form1 to find.
    ''' </summary>
    Private ReadOnly system32 As String = Path.Combine(Environ("windir"), "system32")
    ''' <summary>
    ''' The per-user startup key; tests set values under HKCU here and check which ones Form1
    ''' deletes or reports.
    ''' </summary>
    Private Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"

    ' Shows the form, as the program's start does, so that Form1_Load runs.
    Private Shared Function ShownForm() As Form1
        Dim form As New Form1()
        ' Load fires only when the form is first shown, so constructing alone would skip it;
        ' callers dispose the returned form.
        form.Show()
        Return form
    End Function

    ' A stand-in writes its line to STUBS_LOG from a process of its own: wait for it.
    Private Shared Function LogHas(text As String) As Boolean
        Dim log As String = Environ("STUBS_LOG")
        ' Polls up to 100 times at 100 ms, about ten seconds, then returns False; the whole log is
        ' reread each time, so any matching line written earlier counts too.
        For i As Integer = 1 To 100
            If File.Exists(log) AndAlso File.ReadAllText(log).Contains(text) Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    ' Clicks a button of a shown Form1. MsgBox is modal: a timer answers each message box that the click opens.
    Private Shared Sub ClickAnswering(button As String)
        ' The timer ticks every 200 ms through the message loop the modal box keeps running,
        ' closing every open form but this one, so PerformClick returns once no box is left; both
        ' are disposed at End Using.
        Using form As Form1 = ShownForm(), answer As New Timer With {.Interval = 200}
            AddHandler answer.Tick, Sub()
                                        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToList()
                                            box.Close()
                                        Next
                                    End Sub
            answer.Start()
            CType(form.Controls(button), Button).PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub StartListsTheDeleteTargets()
        Using form As Form1 = ShownForm()
            Assert.Equal("Soltezo.com", form.Text)
            ' Trim allows spaces around the label text; the names must appear in this order,
            ' separated by single spaces.
            Assert.Equal("koking.exe aaaaie0.dll hgaaaa0.dll hgaaaa1.dll koie0.dll koking0.dll", form.Controls("Label5").Text.Trim())
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesWhatTheListsNameAndKeepsTheRest()
        Directory.CreateDirectory(system32)
        For Each name As String In {"koking.exe", "hgaaaa0.dll", "other.dll"}
            File.WriteAllText(Path.Combine(system32, name), "x")
        Next
        ' Read-only and hidden attributes check that the deletion still removes a file marked this
        ' way.
        File.SetAttributes(Path.Combine(system32, "hgaaaa0.dll"), FileAttributes.ReadOnly Or FileAttributes.Hidden)
        ' MNDOWN gets a child so the later assertion shows it is removed with its subkeys, while
        ' Other must survive.
        For Each key As String In {"SOFTWARE\Classes\CLSID\MNDOWN\sub", "SOFTWARE\Classes\IEHlprObj.IEHlprObj", "SOFTWARE\Classes\Other"}
            Registry.LocalMachine.CreateSubKey(key).Close()
        Next
        Using run As RegistryKey = Registry.CurrentUser.CreateSubKey(RunKey)
            run.SetValue("aaaa_hg", "x")
            run.SetValue("other", "y")
        End Using
        Dim koking As String = Path.Combine(Environ("HOME"), "koking")
        File.Copy("/bin/sleep", koking, True)
        ' A copy of sleep named koking runs for 30 seconds, giving Form1 a live process with the
        ' listed name to end.
        Dim spyware As Process = Process.Start(koking, "30")
        ' One of another user, which only an administrator may end: the job passes over it. It is started
        ' through sh, as Mono names a process of its own by what it started.
        Const AsOther As String = "setpriv --reuid=nobody --regid=nogroup --clear-groups "
        Process.Start("sh", "-c '" & AsOther & koking & " 30 &'")
        ' Waits up to about five seconds until both koking processes exist, so the click finds two
        ' of them.
        For i As Integer = 1 To 100
            If Process.GetProcessesByName("koking").Length = 2 Then Exit For
            Threading.Thread.Sleep(50)
        Next

        ClickAnswering("Button1")

        ' ExitCode throws while the process still runs, so this also checks that it ended; a
        ' nonzero code shows it was ended before its 30 seconds were up.
        Assert.NotEqual(0, spyware.ExitCode)
        ' Ends the other user's copy as that user, so it does not outlive the test.
        Process.Start("sh", "-c '" & AsOther & "pkill -x koking'").WaitForExit()
        Assert.Equal({"other.dll"}, Directory.GetFiles(system32).Select(Function(f) Path.GetFileName(f)))
        Assert.Null(Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\CLSID\MNDOWN"))
        Assert.Null(Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\IEHlprObj.IEHlprObj"))
        Assert.NotNull(Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\Other"))
        Using run As RegistryKey = Registry.CurrentUser.OpenSubKey(RunKey)
            Assert.Null(run.GetValue("aaaa_hg"))
            Assert.Equal("y", run.GetValue("other"))
        End Using
        Assert.True(LogHas("explorer.exe: started"))

        ' Without administrator rights, where HKLM can't be changed, the key stays and the job goes on.
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Classes\CLSID\MNDOWN").Close()
        Using run As RegistryKey = Registry.CurrentUser.OpenSubKey(RunKey, True)
            run.SetValue("King_ko", "x")
        End Using
        ' With the old log gone, the LogHas check below can only match a line from this second
        ' click.
        File.Delete(Environ("STUBS_LOG"))
        ' Removing write access under MONO_REGISTRY_PATH leaves the MNDOWN key undeletable, while
        ' the assertions below show the HKCU value is still removed; Finally restores write access
        ' for later tests.
        Process.Start("chmod", "-R a-w " & Environ("MONO_REGISTRY_PATH")).WaitForExit()
        Try
            ClickAnswering("Button1")
        Finally
            Process.Start("chmod", "-R u+w " & Environ("MONO_REGISTRY_PATH")).WaitForExit()
        End Try
        Assert.NotNull(Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\CLSID\MNDOWN"))
        Using run As RegistryKey = Registry.CurrentUser.OpenSubKey(RunKey)
            Assert.Null(run.GetValue("King_ko"))
        End Using
        Assert.True(LogHas("explorer.exe: started"))
    End Sub

    <Fact>
    Public Sub ScanReportsEachListedItemAfresh()
        Directory.CreateDirectory(system32)
        File.WriteAllText(Path.Combine(system32, "koking0.dll"), "x")
        File.Delete(Path.Combine(system32, "aaaaie0.dll"))
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Classes\TypeLib\{20FDDC2B-28D4-4FC4-AC6B-6EBEB9417B64}").Close()
        Using run As RegistryKey = Registry.CurrentUser.CreateSubKey(RunKey)
            run.SetValue("King_ko", "x")
            run.DeleteValue("aaaa_hg", False)
        End Using
        ' The report is expected in the current directory under this fixed name.
        Dim report As String = Path.Combine(CurDir(), "Soltezo.com_report.txt")

        Using form As Form1 = ShownForm()
            Dim scan As Button = CType(form.Controls("Button2"), Button)
            scan.PerformClick()
            Assert.True(LogHas("notepad.exe: " & report))
            File.Delete(Path.Combine(system32, "koking0.dll"))
            ' The second scan runs after koking0.dll is gone; a single heading in the report shows
            ' it rewrote the file rather than appending to it.
            scan.PerformClick()
        End Using

        Dim text As String = File.ReadAllText(report)
        Assert.Single(text.Split(New String() {"악성코드 검사항목입니다."}, StringSplitOptions.None).Skip(1))
        ' This file existed only for the first scan, so the report reflects the latest state.
        Assert.Contains("\system32\koking0.dll : 없음", text)
        Assert.Contains("\system32\aaaaie0.dll : 없음", text)
        Assert.Contains("HKCU..Run - King_ko : 있음", text)
        Assert.Contains("HKCU..Run - aaaa_hg : 없음", text)
        Assert.Contains("HKLM\SOFTWARE\Classes\TypeLib\{20FDDC2B-28D4-4FC4-AC6B-6EBEB9417B64} : 있음", text)
        Assert.Contains("HKLM\SOFTWARE\Classes\CLSID\MNDOWN : 없음", text)
    End Sub

    <Fact>
    Public Sub LinksOpenTheirSitesInTheBrowser()
        ' OnLinkClicked is not public, so it is invoked through reflection to raise LinkClicked as
        ' a user's click would.
        Dim onLinkClicked As Reflection.MethodInfo = GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Using form As Form1 = ShownForm()
            For Each name As String In {"LinkLabel1", "LinkLabel2"}
                Dim link As LinkLabel = CType(form.Controls(name), LinkLabel)
                onLinkClicked.Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
            Next
        End Using
        ' Opening a site logs the URL it was given, checked here for both links.
        Assert.True(LogHas("browser: http://www.soltezo.com"))
        Assert.True(LogHas("browser: http://soltezo.tistory.com"))
    End Sub
End Class
