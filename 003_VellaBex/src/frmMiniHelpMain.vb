' Shows a web page in a WebBrowser control and keeps the form's position, size, page URL and debug
' logging in step with an XML settings file beside the executable. On load the file is read once,
' its last-write time is recorded and Timer1 starts. Each tick compares the file's current
' last-write time with the recorded one and re-reads only when they differ. Reading packs seven
' element values into one tab-separated string that the apply step splits by position, so the
' element order in getXmlInSettingAll must match the indexes in ReadAndSetSettingFiles.
Option Explicit On
Option Strict On
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Public Class frmMiniHelpMain
    Public strNowUrl As String = ""
    Public strDebug As String = ""
    ''' <summary>
    ''' Holds the last Flag value read; only "Exit", "View" and "Refresh" change behaviour.
    ''' </summary>
    Private strFlag As String = "" ' Refresh,Exit
    ''' <summary>
    ''' Last-write time seen at the previous check; any difference from it triggers a re-read.
    ''' </summary>
    Private BeforeFileDt As Date ' ファイルの最終日時をいれる

    Public gSettingFile As String = ""                               ' 設定ファイル(VellaBexIni.xml)
    Public gDebugFile As String = ""

    'ログ書込
    Private Sub DebugLog(ByVal strMsg As String)
        ' *** 共通変数：記録デバッグログの取得 ***
        ' *** FalseならReturn ***
        If UCase(strDebug) = "TRUE" Then
        Else
            ' Logging runs only when the Debug text is "TRUE" in any letter case; strDebug is
            ' empty until the first read, so nothing is logged before then.
            Exit Sub
        End If

        ' The log is opened in append mode with Shift_JIS and closed again for every single
        ' message.
        Dim stwriter As New StreamWriter(gDebugFile, True, System.Text.Encoding.GetEncoding("SHIFT_JIS"))
        stwriter.Write("[" & Format(Now(), "yyyy/MM/dd HH:mm:ss") & "]" & strMsg & vbCrLf)
        stwriter.Flush()
        stwriter.Close()
    End Sub


    ' 起動時処理
    Private Sub frmMiniHelpMain_Load(sender As Object, e As EventArgs) Handles Me.Load

        gSettingFile = Path.Combine(Application.StartupPath, "VellaBexIni.xml")
        gDebugFile = Path.Combine(Application.StartupPath, "VellaBex_DebugLog.txt")

        strNowUrl = ""

        ' Settings are applied before the watch starts, so the recorded timestamp belongs to a
        ' file already read.
        ReadAndSetSettingFiles()

        InitSettingFileWatch()
    End Sub

    ' FormのConstructorの後に行われるイベント処理
    Private Sub frmMiniHelpMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    End Sub

    Private Sub InitSettingFileWatch()
        ' For a missing file this returns a fixed default time instead of throwing, so creating
        ' the file later still counts as a change.
        BeforeFileDt = System.IO.File.GetLastWriteTime(gSettingFile)
        ' タイマー起動
        Timer1.Enabled = True

        DebugLog("監視を開始しました。")

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Application.DoEvents()

        Dim AfterFileDt As Date
        AfterFileDt = System.IO.File.GetLastWriteTime(gSettingFile)

        ' Exact equality only, so a timestamp that moves backwards also triggers a re-read.
        If BeforeFileDt = AfterFileDt Then
        Else
            ' 設定変更！
            ReadAndSetSettingFiles()
            ' Updated even when the read returned "" and nothing was applied, so a failed read is
            ' not retried until the file is written again.
            BeforeFileDt = AfterFileDt
        End If

    End Sub

    Private Sub ExitSettingWatcher()
        DebugLog("監視を終了しました。")
    End Sub

    Private Sub ReadAndSetSettingFiles()

        ' *** 設定情報取得 ***
        Dim strRet As String = getXmlInSettingAll()
        DebugLog("ret:[" & strRet & "]")

        ' Empty only when the file cannot be read or the XML fails to parse. A file with none of
        ' the elements still yields six tabs.
        If strRet = "" Then
            ' エラー
        Else
            ' *** ini読み込み ***
            Dim spldat() As String
            ' "TRUE", "View", "100", "200", "640", "480" and a URL joined by tabs split into
            ' indexes 0 to 6; a tab inside any element's text would shift every later field.
            spldat = Split(strRet, vbTab)
            strDebug = spldat(0)        ' デバッグログ取得 TRUE/FALSE
            strFlag = spldat(1)         ' Inomtion=情報 / Exit=終了 / View=表示 / Refresh = 表示更新
            Dim strTop As String = spldat(2)
            Dim strLeft As String = spldat(3)
            Dim strWidth As String = spldat(4)
            Dim strHeight As String = spldat(5)
            Dim strUrl As String = spldat(6)

            ' *** ヘルプ画面（MiniHelpMain)のサイズ、座標設定 ***
            If IsNumeric(strTop) Then
                ' IsNumeric accepts text such as "10.5", and CInt then rounds it to 10 with
                ' banker's rounding; a value outside the Integer range would throw here.
                If Me.Top <> CInt(strTop) Then
                    Me.Top = CInt(strTop)
                End If
            End If
            If IsNumeric(strLeft) Then
                If Me.Left <> CInt(strLeft) Then
                    Me.Left = CInt(strLeft)
                End If
            End If
            If IsNumeric(strWidth) Then
                If Me.Width <> CInt(strWidth) Then
                    Me.Width = CInt(strWidth)
                End If
            End If
            If IsNumeric(strHeight) Then
                If Me.Height <> CInt(strHeight) Then
                    Me.Height = CInt(strHeight)
                End If
            End If

            ' Comparisons are case-sensitive, so "exit" does nothing; End stops the process at
            ' once without the form's closing events.
            If strFlag = "Exit" Then
                ' *** 終了 ***
                ExitSettingWatcher()
                End
            ElseIf strFlag = "View" Or strFlag = "Refresh" Then
                ' *** 表示更新 ***
                If strUrl <> "" Then
                    Try
                        DebugLog("URL変更実行")
                        ' An unchanged URL is not reloaded even for "Refresh". A malformed URL
                        ' makes the Uri constructor throw, which leaves the old page and strNowUrl
                        ' untouched.
                        If strUrl <> strNowUrl Then
                            WebBrowser1.Url = New Uri(strUrl)
                            strNowUrl = strUrl
                        End If
                    Catch ex As Exception
                        Exit Sub
                    End Try
                End If
            End If
        End If
    End Sub

    ' XMLから指定したタグ配下の値を取得
    Private Function getXmlInSetting(ByVal strTag As String) As String
        ' strTag is an XPath expression; the InnerText of its first match is returned, or "" when
        ' nothing matches or any step fails.
        Dim modifiedPath As String = gSettingFile 'ファイル名（パス付）
        Dim xmlDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument
        Dim ret As String = ""
        Try
            ' FileShare.ReadWrite lets the file be read while another program still holds it open
            ' for writing. A file that is missing or cannot be opened returns "" like a parse error.
            Dim fsReadXML As New System.IO.FileStream _
            (modifiedPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)

            ' ファイル読込
            Dim tr As TextReader = New StreamReader(fsReadXML, System.Text.Encoding.GetEncoding("UTF-8"))
            Dim xmlstr As String = tr.ReadToEnd
            tr.Close()

            'XML 文字列からXML ドキュメントを作成する
            xmlDoc.LoadXml(xmlstr)
            Dim elem As System.Xml.XmlNode = xmlDoc.SelectSingleNode(strTag)
            If elem Is Nothing Then
                ret = ""
                GoTo finish
            End If
            ret = elem.InnerText
        Catch ex As Exception
            ret = ""
        End Try
finish:
        getXmlInSetting = ret

    End Function

    ' XMLから指定したタグ配下の値を取得
    Private Function getXmlInSettingAll() As String
        Dim modifiedPath As String = gSettingFile 'ファイル名（パス付）
        Dim xmlDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument
        Dim ret As String = ""
        Dim elem As System.Xml.XmlNode
        Try
            Dim fsReadXML As New System.IO.FileStream _
            (modifiedPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)

            ' ファイル読込
            Dim tr As TextReader = New StreamReader(fsReadXML, System.Text.Encoding.GetEncoding("UTF-8"))
            Dim xmlstr As String = tr.ReadToEnd
            tr.Close()

            'XML 文字列からXML ドキュメントを作成する
            xmlDoc.LoadXml(xmlstr)
            ' "//Debug" matches the first element with that name at any depth in the document.
            elem = xmlDoc.SelectSingleNode("//Debug")
            If elem Is Nothing Then
                ret = ""
            Else
                ret = elem.InnerText
            End If
            elem = xmlDoc.SelectSingleNode("//Flag")
            If elem Is Nothing Then
                ' A missing element still appends the tab, so later fields keep their positions.
                ret &= vbTab
            Else
                ret &= vbTab & elem.InnerText
            End If
            elem = xmlDoc.SelectSingleNode("//Top")
            If elem Is Nothing Then
                ret &= vbTab
            Else
                ret &= vbTab & elem.InnerText
            End If
            elem = xmlDoc.SelectSingleNode("//Left")
            If elem Is Nothing Then
                ret &= vbTab
            Else
                ret &= vbTab & elem.InnerText
            End If
            elem = xmlDoc.SelectSingleNode("//Width")
            If elem Is Nothing Then
                ret &= vbTab
            Else
                ret &= vbTab & elem.InnerText
            End If
            elem = xmlDoc.SelectSingleNode("//Height")
            If elem Is Nothing Then
                ret &= vbTab
            Else
                ret &= vbTab & elem.InnerText
            End If
            elem = xmlDoc.SelectSingleNode("//Url")
            If elem Is Nothing Then
                ret &= vbTab
            Else
                ret &= vbTab & elem.InnerText
            End If
        Catch ex As Exception
            ' Any exception discards the partly built string, which the caller treats as an
            ' unreadable file.
            ret = ""
        End Try
        getXmlInSettingAll = ret

    End Function
End Class
