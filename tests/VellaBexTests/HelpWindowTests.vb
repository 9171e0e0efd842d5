Imports System.IO
Imports System.Text
Imports SuiteTests
Imports Xunit

Public Class HelpWindowTests
    ''' <summary>
    ''' Builds a settings document with Debug TRUE and fixed Width 300, Height 400 and Url
    ''' about:blank, so only Flag, Top and Left change between writes.
    ''' </summary>
    Private Shared Function Ini(flag As String, top As Integer, left As Integer) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?><VellaBexIni><Debug>TRUE</Debug><Flag>" & flag &
            "</Flag><Top>" & top & "</Top><Left>" & left & "</Left><Width>300</Width><Height>400</Height><Url>about:blank</Url></VellaBexIni>"
    End Function

    ''' <summary>
    ''' Rereads the whole log up to 300 times, 100 ms apart, which is about 30 seconds. It returns
    ''' the full text once it contains the given text and throws TimeoutException otherwise.
    ''' </summary>
    Private Shared Function WaitForLog(log As String, text As String) As String
        For i = 1 To 300
            If File.Exists(log) Then
                Dim s = File.ReadAllText(log, Encoding.GetEncoding("Shift_JIS"))
                If s.Contains(text) Then Return s
            End If
            Threading.Thread.Sleep(100)
        Next
        Throw New TimeoutException("no log line " & text)
    End Function

    <Fact>
    Public Sub FollowsItsSettingsFileUntilFlagExit()
        Dim dir = Run.Fresh("003_VellaBex")
        Dim settings = Path.Combine(dir, "VellaBexIni.xml")
        Dim log = Path.Combine(dir, "VellaBex_DebugLog.txt")
        ' Removing an earlier log keeps WaitForLog from matching lines left by a previous run.
        File.Delete(log)
        File.WriteAllText(settings, Ini("View", 50, 60))
        Using p = Run.Start(dir, "VellaBex.exe")
            ' Waiting for this line ensures the program is already watching before the settings
            ' file is rewritten.
            WaitForLog(log, "監視を開始しました。")
            File.WriteAllText(settings, Ini("Refresh", 120, 240))
            ' Expects the parsed values tab-separated in the order Ini writes them: Debug, Flag,
            ' Top, Left, Width, Height, Url.
            WaitForLog(log, "ret:[TRUE" & vbTab & "Refresh" & vbTab & "120" & vbTab & "240" & vbTab & "300" & vbTab & "400" & vbTab & "about:blank]")
            File.WriteAllText(settings, Ini("Exit", 120, 240))
            WaitForLog(log, "監視を終了しました。")
            ' Nothing kills the process, so the Exit flag alone must end it within 10 seconds.
            Assert.True(p.WaitForExit(10000), "the program did not end by itself")
        End Using
        Dim lines = File.ReadAllText(log, Encoding.GetEncoding("Shift_JIS"))
        ' The text right after the first closing bracket in the log must begin with URL変更実行.
        Assert.StartsWith("URL変更実行", lines.Substring(lines.IndexOf("]") + 1))
    End Sub

    <Fact>
    Public Sub PassesOverASizeThatIsNoNumberAndAMissingFile()
        Dim dir = Run.Fresh("003_VellaBex")
        Dim settings = Path.Combine(dir, "VellaBexIni.xml")
        Dim log = Path.Combine(dir, "VellaBex_DebugLog.txt")
        File.Delete(log)
        ' Top becomes 50px, which is no number, yet watching must still start.
        File.WriteAllText(settings, Ini("View", 50, 60).Replace("<Top>50<", "<Top>50px<"))
        Using p = Run.Start(dir, "VellaBex.exe")
            WaitForLog(log, "監視を開始しました。")
            File.Delete(settings)
            ' After the file is deleted, the program must log an empty ret list and keep running.
            WaitForLog(log, "ret:[]")
            File.WriteAllText(settings, Ini("Exit", 120, 240))
            Assert.True(p.WaitForExit(10000), "the program did not end by itself")
        End Using
    End Sub
End Class
