''' <summary>
''' Removes a fixed set of processes, system32 files, HKLM class and browser-helper keys, and
''' current-user Run values, and writes a report of which of those targets exist. The target lists
''' are public string fields read by both buttons, so cleanup and the report check the same items.
''' Cleanup runs in a set order: processes are ended so their files can be deleted, then registry
''' keys and Run values are removed, and last the shell is started again. The report button only
''' reads, so it can be run before and after cleanup to compare results.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Space-separated process names without extension, the form Process.GetProcessesByName matches
    ''' on. Because explorer is in the list, the taskbar vanishes until the shell is restarted near
    ''' the end of cleanup.
    ''' </summary>
    Public killprocess As String = "koking explorer IEXPLORE rundll32 hgaaaa" '워낙 다루기가 어렵고 나눠져있어 묶어서 하나로...
    ''' <summary>
    ''' Space-separated file names, each joined to the Windows system32 folder by both the cleanup
    ''' and the report.
    ''' </summary>
    Public systemdelete As String = "koking.exe aaaaie0.dll hgaaaa0.dll hgaaaa1.dll koie0.dll koking0.dll"
    Public tempdelete As String = "" '시스템변수로 경로를 얻기때문에 사실상 의미없음
    ''' <summary>
    ''' Comma-separated, unlike the other lists, and split on "," in both buttons; each entry is a
    ''' value name under the current user's Run key.
    ''' </summary>
    Public startupregdel As String = "aaaa_hg,King_ko"
    ''' <summary>
    ''' Each path is relative to HKEY_LOCAL_MACHINE; cleanup deletes each whole tree, while the
    ''' report only tests whether each key opens.
    ''' </summary>
    Public hklmshellremovereg() As String = {"SOFTWARE\Classes\CLSID\MNDOWN", "SOFTWARE\Classes\CLSID\{20FDDC64-28D4-4FC4-AC6B-6EBEB9417B64}", "SOFTWARE\Classes\Interface\{20FDDC65-28D4-4FC4-AC6B-6EBEB9417B64}", "SOFTWARE\Classes\TypeLib\{20FDDC2B-28D4-4FC4-AC6B-6EBEB9417B64}", "SOFTWARE\Classes\IEHlprObj.IEHlprObj", "SOFTWARE\Classes\IEHlprObj.IEHlprObj.1", "SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Browser Helper Objects\{20FDDC64-28D4-4FC4-AC6B-6EBEB9417B64}"}
    ''' <summary>
    ''' Fifty hyphens used as the divider line between report sections.
    ''' </summary>
    Public minusline As String = StrDup(50, "-")
   
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows the user which files cleanup will look for before it starts.
        Me.Label5.Text = systemdelete & " " & tempdelete '이용자에게 알려주기.

        Me.Controls.Add(Me.Label5)

    End Sub

    ''' <summary>
    ''' Runs entirely on the UI thread, so the form stays unresponsive through the kills, waits and
    ''' sleeps until the final message.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        MsgBox("모든 프로그램을 닫아주세요. 작업표시줄 및 웹브라우저 모두 종료됩니다." & vbCrLf & vbCrLf & "확인을 누르면 작업이 시작됩니다.")
        System.Threading.Thread.Sleep(500)
        
        '프로세스kill
        Dim killnames() As String = killprocess.Split(New Char() {" "c}) '프로세스를 분할
        For Each strtarget As String In killnames
            ' An empty array comes back when no process has this name, so the inner loop then does
            ' nothing.
            Dim psProcess() As Process = Process.GetProcessesByName(strtarget)
            For Each proc As Process In psProcess
                ' Waiting for exit means the files deleted below are no longer held open by a
                ' running process. A process that has already exited, or that may not be ended,
                ' is passed over, as the steps below and the shell's restart must still run.
                Try
                    proc.Kill()
                    proc.WaitForExit()
                Catch ex As Exception

                End Try
            Next
        Next

        '프로세스kill끝 -----------------
        System.Threading.Thread.Sleep(1000)
        '파일삭제
        Dim systemfiles() As String = systemdelete.Split(New Char() {" "c}) '파일list분리
        For Each filename As String In systemfiles
            ' With windir set to C:\Windows, the entry hgaaaa0.dll becomes
            ' C:\Windows\system32\hgaaaa0.dll.
            Dim filepath As String = Environ("windir") & "\system32\" & filename

            If System.IO.File.Exists(filepath) Then
                Try
                    ' Setting only Archive drops ReadOnly, Hidden and System together, since
                    ' File.Delete fails on a read-only file.
                    System.IO.File.SetAttributes(filepath, IO.FileAttributes.Archive)
                    System.IO.File.Delete(filepath)
                Catch ex As Exception

                End Try
            Else

                ' An absent file is skipped silently; the report lists it as 없음 (absent).
                Continue For

            End If
        Next


        Dim tempfiles() As String = tempdelete.Split(New Char() {" "c}) '파일list분리(임시폴더)
        For Each tempname As String In tempfiles
            ' Same steps as the system32 loop, but rooted in the Microsoft folder under the user
            ' profile.
            Dim temppath As String = Environ("userprofile") & "\Microsoft\" & tempname

            If System.IO.File.Exists(temppath) Then
                Try
                    System.IO.File.SetAttributes(temppath, IO.FileAttributes.Archive)
                    System.IO.File.Delete(temppath)
                Catch ex As Exception

                End Try
            Else

                Continue For

            End If
        Next

        '파일삭제끝 -----------
        '레지스트리삭제
        For Each regbase As String In hklmshellremovereg
            ' The key is opened first only to test that it exists, because DeleteSubKeyTree throws
            ' on a missing key. Deleting under HKLM needs administrator rights; without them the
            ' failure is swallowed, as for the files, and the report button shows what is left.
            Dim hklmkey As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(regbase)
            If hklmkey Is Nothing Then
                Continue For
            Else
                ' The test handle is closed before the tree is deleted, so it is not held open
                ' during the delete.
                hklmkey.Close()
                Try
                    Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(regbase)
                Catch ex As Exception

                End Try
            End If

        Next

        '시작프로그램 제거
        Dim startupnames() As String = startupregdel.Split(New Char() {","c}) '시작프로그램 레지분리
        For Each regstartup As String In startupnames
            Dim regkey As Microsoft.Win32.RegistryKey
            Dim runvalue As String
            ' Opened with write access, which DeleteValue needs; the key is reopened for each name
            ' in the list.
            regkey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            ' GetValue returns Nothing when the value name is absent, which is the case the next
            ' check skips.
            runvalue = regkey.GetValue(regstartup)

            If runvalue Is Nothing Then
                regkey.Close()
                Continue For
            Else
                regkey.DeleteValue(regstartup)
                regkey.Close()
            End If
        Next
        '레지삭제끝------------
        System.Threading.Thread.Sleep(1000)

        ' Starts the shell again, since explorer was ended in the process step above.
        Shell("explorer.exe", AppWinStyle.MinimizedFocus)

        MsgBox("Operation Complete.!")

    End Sub

    ''' <summary>
    ''' Builds the report in the current directory by checking each target from the same fields
    ''' cleanup uses, then opens it in Notepad.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '검사---------
        If My.Computer.FileSystem.FileExists(CurDir() & "\Soltezo.com_report.txt") Then
            ' The old report is removed first because the writer below opens in append mode, so
            ' earlier runs would otherwise pile up in one file.
            My.Computer.FileSystem.DeleteFile(CurDir() & "\Soltezo.com_report.txt")
        End If

        Dim report As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(CurDir() & "\Soltezo.com_report.txt", True)
        ' Closed in Finally, so that a failure while writing leaves no open, unflushed report behind.
        Try

            ' The timestamp comes from DateValue and TimeValue of Now, so its format follows the
            ' current culture settings.
            report.WriteLine(DateValue(Now) & " " & TimeValue(Now) & " 악성코드 검사항목입니다." & vbCrLf & minusline & vbCrLf & "제작 : http://soltezo.com " & vbCrLf & "배포 : http://soltezo.tistory.com" & vbCrLf & minusline & vbCrLf)
            report.WriteLine("파일검사" & vbCrLf & minusline)
            Dim systemfiles() As String = systemdelete.Split(New Char() {" "c}) '파일list분리
            For Each filename As String In systemfiles
                Dim filepath As String = Environ("windir") & "\system32\" & filename

                ' Paths are built exactly as in cleanup, so each line names a file cleanup would
                ' delete; 있음 means present, 없음 absent.
                If My.Computer.FileSystem.FileExists(filepath) Then
                    report.WriteLine(filepath & " : 있음")
                Else
                    report.WriteLine(filepath & " : 없음")
                End If
            Next


            '임시폴더는 시스템변수로 주기때문에 사실상 출력만 한다. 따라서 빈문자열인 경우는 출력하지않는다.
            If tempdelete.Length = 0 Then

            Else
                Dim tempfiles() As String = tempdelete.Split(New Char() {" "c}) '파일list분리(임시폴더)
                For Each tempname As String In tempfiles
                    Dim temppath As String = Environ("userprofile") & "\Microsoft\" & tempname

                    If My.Computer.FileSystem.FileExists(temppath) Then
                        report.WriteLine(temppath & " : 있음")
                    Else
                        report.WriteLine(temppath & " : 없음")
                    End If
                Next

            End If


            report.WriteLine(vbCrLf & "레지스트리검사" & vbCrLf & minusline)

            '시작프로그램등록 리네임확인
            Dim startupnames() As String = startupregdel.Split(New Char() {","c}) '시작프로그램 레지분리
            For Each regstartup As String In startupnames
                Dim regkey As Microsoft.Win32.RegistryKey
                Dim runvalue As String
                regkey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
                runvalue = regkey.GetValue(regstartup)
                ' Only the value is needed, so the key is closed at once and the result is written
                ' afterwards.
                regkey.Close()


                If runvalue Is Nothing Then
                    report.WriteLine("HKCU..Run - " & regstartup & " : 없음")
                Else
                    report.WriteLine("HKCU..Run - " & regstartup & " : 있음")
                End If
            Next

            For Each regbase As String In hklmshellremovereg '실제 검사할 레지리스트 배열
                ' Opened read-only: only whether the key exists is checked, which needs no administrator rights.
                Dim hklmkey As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(regbase)
                If hklmkey Is Nothing Then
                    ' The HKLM\ prefix is only for display; the lookup itself uses the relative
                    ' path.
                    report.WriteLine("HKLM\" & regbase & " : 없음")
                Else
                    hklmkey.Close()
                    report.WriteLine("HKLM\" & regbase & " : 있음")
                End If
            Next

        Finally
            report.Close()
        End Try
        ' The path is wrapped in quotes so a current directory containing spaces still reaches
        ' Notepad as a single argument.
        Shell("notepad.exe """ & CurDir() & "\Soltezo.com_report.txt""", AppWinStyle.NormalFocus)
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Process.Start on an address opens it with the default browser.
        System.Diagnostics.Process.Start("http://www.soltezo.com")
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Opens the second site the same way as the first link.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        System.Diagnostics.Process.Start("http://soltezo.tistory.com")
    End Sub
End Class
