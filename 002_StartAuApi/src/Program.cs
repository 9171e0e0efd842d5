/*
 * Starts one or both helper components, chosen by a -m: command-line switch, and then exits. Main
 * stops at once when another process with the same name is running. It turns on debug logging if a
 * marker file sits beside the executable, then parses the arguments into a mode index. It calls
 * BvPgInit, then AuPgInit, as that mode selects. BvPgInit clears its working folders, kills any
 * running viewer, launches a new one, waits until the viewer shows a window, exits or writes an
 * end marker, and clears the folders again. AuPgInit creates a COM object by CLSID and drops it,
 * and the elapsed time goes to the debug log.
 */
using System;
using System.Windows.Forms;

using System.IO;
using System.Diagnostics;
using System.Runtime.InteropServices;

namespace StartAuApi
{
    static class Program
    {
        /// <summary>
        /// Set once in Main from the presence of the .dbg file; while it is false, DebugLog writes
        /// nothing.
        /// </summary>
        static bool bDebugMode = false;
        /// <summary>
        /// The log is opened in append mode, so it grows across runs and is never truncated here.
        /// </summary>
        static string szDebugLogFile = System.IO.Path.Combine(Application.StartupPath, "StartAuApi.txt");
        static string szDebugChkFile = System.IO.Path.Combine(Application.StartupPath, "StartAuApi.dbg");

        /// <summary>
        /// アプリケーションのメイン エントリ ポイントです。
        /// </summary>
        [STAThread]
        static void Main()
        {
            //多重起動不可
            Process[] ps = System.Diagnostics.Process.GetProcessesByName("StartAuApi");
            // The list includes this process itself, so a count above one means another copy is
            // already running.
            if (ps.Length > 1)
            {
                Application.Exit();
                return;
            }

            //デバッグファイルがあればデバッグモード
            if (System.IO.File.Exists(szDebugChkFile))
            {
                bDebugMode = true;
            }
            else
            {
                bDebugMode = false;
            }
           
            DateTime stdt = DateTime.Now;

            //AU AND BV
            int icMode = 0;
            DateTime edDt = DateTime.Now;
            // Indexed by icMode, which only ever holds 0 (ALL), 1 (BV) or 2 (AU), so the lookup at
            // the end stays in range.
            string[] workmode = new string[3] { "ALL", "BV", "AU" };

            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            //ExeのCommadArgs取得と引数解析
            string[] cmdLineArgs = System.Environment.GetCommandLineArgs();
            //コマンドライン引数(-?:)の値が全部
            for (int i = 1; i < cmdLineArgs.Length; i++)
            {
                string param = cmdLineArgs[i];
                // The length check keeps Substring from throwing on arguments shorter than three
                // characters. Matching ignores case, the last -m: switch wins, and an unknown
                // value such as -m:xx resets the mode to 0 (both).
                if (param.Length >= 3 && param.Substring(0, 3).ToUpper() == "-M:")
                {
                    //コマンドライン引数(-m:)の値が設定値
                    if (param.ToUpper() == "-M:BV")
                    {
                        icMode = 1;
                    }
                    else if (param.ToUpper() == "-M:AU")
                    {
                        icMode = 2;
                    }
                    else
                    {
                        icMode = 0;
                    }
                }
            }

            //ExeのCommadArgs解析結果により、サポート部品起動
            if (icMode == 0 || icMode == 1)
            {
                // This call blocks until the viewer is up or gone, so in ALL mode the COM
                // component starts only afterwards.
                BvPgInit();        //バーコード起動
            }
            if (icMode == 0 || icMode == 2)
            {
                AuPgInit();        //認証起動
            }

            edDt = DateTime.Now;
            // For example, a start at 10:00:00.0 and an end at 10:00:02.5 give a TotalSeconds of
            // 2.5.
            TimeSpan span = edDt.Subtract(stdt);
            DebugLog("MODE:" + workmode[icMode] + " 処理に[" + span.TotalSeconds + "]秒かかりました");
            Application.Exit();
        }

        //デバック情報出力
        static private void DebugLog(string szmsg)
        {
            if (bDebugMode == true)
            {
                System.IO.StreamWriter hFileLog;
                // The writer is opened and closed for each message, so every line reaches the file
                // before the method returns.
                hFileLog = new System.IO.StreamWriter(szDebugLogFile, true, System.Text.Encoding.GetEncoding("Shift-JIS"));
                hFileLog.Write(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") + " : " + szmsg + hFileLog.NewLine);
                hFileLog.Flush();
                hFileLog.Close();
            }
        }

        //認証部品起動
        static private void AuPgInit()
        {
            try
            {
                // Creating the instance is what starts the component; the reference is then
                // dropped and a collection requested. Any failure, such as an unregistered CLSID,
                // only shows a message box, and Main carries on.
                Alchemy.Application app = (Alchemy.Application)Activator.CreateInstance(Marshal.GetTypeFromCLSID(new Guid("1D4CB66A-CA45-4180-85CE-011A4AA01035")));
                app = null;
                GC.Collect();
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show("サポートコンポーネント(Alchemy)起動に失敗しました:" + ex.Message, "プロセス起動エラーStartAuApi", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        //バーコード部品起動
        static private void BvPgInit()
        {
            string szBfviewer      = System.IO.Path.Combine(Application.StartupPath, "BV\\BFVIEWEREM.EXE");
            string szBfViwerChkdir = System.IO.Path.Combine(Application.StartupPath, "BV\\CheckList");
            string szBfViwerLogdir = System.IO.Path.Combine(Application.StartupPath, "BV\\Log");
            string szBfViwerLogEnd = System.IO.Path.Combine(szBfViwerLogdir, "ProcEnd.LOC");

            try
            {
                // When the viewer executable is missing, the BV step is skipped without any
                // message.
                if (!System.IO.File.Exists(szBfviewer))
                {
                    return;
                }

                if (!System.IO.Directory.Exists(szBfViwerChkdir))
                {
                    System.IO.Directory.CreateDirectory(szBfViwerChkdir);
                }

                if (!System.IO.Directory.Exists(szBfViwerLogdir))
                {
                    System.IO.Directory.CreateDirectory(szBfViwerLogdir);
                }

                //同一プロセスがあれば強制終了
                System.Diagnostics.Process[] ps = System.Diagnostics.Process.GetProcessesByName("BFVIEWEREM");
                // WaitForExit after Kill lets the old instance release its files before the
                // folders are cleared.
                for (int i = 0; i < ps.Length; i++)
                {
                    ps[i].Kill();
                    ps[i].WaitForExit();
                }

                // Removes leftovers, including a stale ProcEnd.LOC that would otherwise make the
                // wait loop below kill the new viewer at once.
                DeleteDirInFiles(szBfViwerChkdir);
                DeleteDirInFiles(szBfViwerLogdir);

                System.Diagnostics.Process cProc = new System.Diagnostics.Process();
                cProc.StartInfo.FileName = szBfviewer;
                cProc.StartInfo.Arguments = null;
                cProc.StartInfo.UseShellExecute = false;

                // A viewer that cannot be started ends in the message below.
                cProc.Start();
                try
                {
                    // Errors while waiting, such as the viewer having no message loop, are
                    // swallowed by the inner catch so the second cleanup still runs.
                    cProc.WaitForInputIdle();

                    // Polls every millisecond until a main window appears, the process exits or
                    // the end marker appears. Refresh is needed because Process caches
                    // MainWindowHandle.
                    while (cProc.MainWindowHandle == System.IntPtr.Zero && !cProc.HasExited)
                    {
                        //表示まで1mS待つ
                        System.Threading.Thread.Sleep(1);
                        cProc.Refresh();
                        //プロセス終了ファイルがあれば終了と判断し、プロセスを終了する（正しいやり方ではないが。。。）
                        if (System.IO.File.Exists(szBfViwerLogEnd))
                        {
                            cProc.Kill();
                            break;
                        }
                    }
                }
                catch
                {
                     //例外は無視
                }
                // The folders are cleared again however the wait ended: by a window, by exit or by
                // kill.
                DeleteDirInFiles(szBfViwerChkdir);
                DeleteDirInFiles(szBfViwerLogdir);
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show("サポートコンポーネント(BV)起動に失敗しました:" + ex.Message, "プロセス起動エラーStartAuApi", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }
 
        //ファイルの削除
        static private void DeleteDirInFiles(string szdir)
        {
            try
            {
                // Only files are deleted, and subdirectories stay. The first failure, such as a
                // file still locked, stops the loop and leaves the remaining files in place.
                string[] files = System.IO.Directory.GetFiles(szdir,"*", System.IO.SearchOption.AllDirectories); //対象下の全ファイルリスト作成
                for (int i = 0; i < files.Length; i++)
                {
                    System.IO.File.Delete(files[i]);
                }
            }
            catch
            {
                //削除しているファイルの上書き更新回避。簡易ロック対応のため無視
            }
        }
    }
}
