/*
 * Replaces an installed executable with a new one, or restores its backup, depending on the
 * command line. Main stops running instances by process name and waits. It then either backs up
 * the current executable and copies the file named on the command line over it, or, when the
 * command line contains "DOWN.DOWN", copies the backup back. The outcome is recorded with
 * SaveSetting, and the executable is relaunched from this program's own folder. WaitDelay supplies
 * the pause between stopping the processes and touching the files.
 */
using System;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using static Microsoft.VisualBasic.Constants;
using static Microsoft.VisualBasic.FileSystem;
using static Microsoft.VisualBasic.Interaction;
using static Microsoft.VisualBasic.Strings;
using static Microsoft.VisualBasic.DateAndTime;
using static Microsoft.VisualBasic.CompilerServices.Operators;

namespace ConsoleApplication1
{
    static class Module1
    {
        [MethodImpl(MethodImplOptions.NoOptimization | MethodImplOptions.NoInlining)]
        [STAThread]
        public static void Main()
        {
            // Command() returns the whole argument string, which is used as a file path, so its
            // folder is where both the backup and the replaced executable live.
            string cmdarg = Command();
            string newexe = "";
            string currexe = "";
            string res = "";
            Console.WriteLine("Stopping SuperGraphics.....");
            foreach (var x in System.Diagnostics.Process.GetProcessesByName("SuperGraphics.NET"))
            {
                if (x.ProcessName == "SuperGraphics.NET")
                    x.Kill();
            }
            Console.WriteLine("Waiting 5 seconds.....");
            // The pause gives the killed processes time to exit before their executable file is
            // copied over.
            WaitDelay(5);
            try
            {
                // InStr returns 0 when the marker is absent, so only upgrades take a backup; the
                // paths set here are reused by the install step and its rollback.
                if (InStr(1, cmdarg, "DOWN.DOWN", CompareMethod.Binary) == 0)
                {
                    newexe = System.IO.Path.GetDirectoryName(cmdarg) + "\\SuperGraphics.NET.exe";
                    currexe = System.IO.Path.GetDirectoryName(cmdarg) + "\\JICSuperGraphics.NET.exe";
                    Console.WriteLine("Backing up SuperGraphics II.....");
                    FileCopy(newexe, currexe);
                    Console.WriteLine("DONE with backup");
                }
            }
            catch (Exception ex)
            {
                // Storing 0 marks the upgrade as not done; nothing has been replaced yet, so Main
                // returns without copying.
                SaveSetting("SuperGraphics2020", "Startup", "Upgraded", Conversions.ToString(0));
                MsgBox("Failed - install incomplete  - TAP <ENTER> to exit" + vbCrLf + vbCrLf + ex.Message);
                return;
            }

            if (InStr(1, cmdarg, "DOWN.DOWN", CompareMethod.Binary) == 0)
            {
                try
                {
                    Console.WriteLine("Installing.....");
                    FileCopy(cmdarg, newexe);
                    Console.WriteLine("-UPGRADE COMPLETE-");
                    // An argument such as "C:\x\app_BETA.exe" stores "BETA.txt"; any path without
                    // "_BETA" stores "RLS.txt".
                    string cmdstr = Conversions.ToString(IIf(InStr(1, cmdarg, "_BETA", CompareMethod.Binary) != 0, "BETA.txt", "RLS.txt"));
                    SaveSetting("SuperGraphics2020", "Startup", "Upgraded", cmdstr);
                    string bar = Conversions.ToString((int)MsgBox("Upgraded to:" + vbCrLf + vbCrLf + cmdarg, MsgBoxStyle.OkOnly, "Restart SuperGraphics II"));
                    string folder = AppDomain.CurrentDomain.BaseDirectory;
                    var proc1 = new System.Diagnostics.ProcessStartInfo(folder + "SuperGraphics.NET.exe");
                    System.Diagnostics.Process.Start(proc1);
                }
                catch (Exception ex)
                {
                    // Copies the backup taken earlier back over the executable that failed to
                    // install.
                    FileCopy(currexe, newexe);
                    SaveSetting("SuperGraphics2020", "Startup", "Upgraded", Conversions.ToString(0));
                    MsgBox("Failed - installation rolled back - TAP <ENTER> to exit" + vbCrLf + vbCrLf + ex.Message);
                }
            }
            else
            {
                if (InStr(1, cmdarg, "DOWN.DOWN", CompareMethod.Binary) > 0)
                {
                    // Source and destination are swapped relative to the backup step, so the
                    // backup overwrites the main executable.
                    newexe = System.IO.Path.GetDirectoryName(cmdarg) + "\\JICSuperGraphics.NET.exe";
                    currexe = System.IO.Path.GetDirectoryName(cmdarg) + "\\SuperGraphics.NET.exe";
                    FileCopy(newexe, currexe);
                    Console.WriteLine("DONE with restore");
                    MsgBox("Downgrade complete.", MsgBoxStyle.OkOnly, "Restart SuperGraphics II");

                    string folder2 = AppDomain.CurrentDomain.BaseDirectory;
                    var proc2 = new System.Diagnostics.ProcessStartInfo(folder2 + "SuperGraphics.NET.exe");
                    System.Diagnostics.Process.Start(proc2);
                }
            }

            ProjectData.EndApp();
        }

        public static object WaitDelay(object secs)
        {
            object waitDelayRet = default;
            DateTime TimeToStopWaitingTime = DateAdd(DateInterval.Second, Conversions.ToDouble(secs), Now);
            // The empty loop checks the clock continuously until the deadline passes, without
            // sleeping.
            while (DateTime.Compare(Now, TimeToStopWaitingTime) <= 0)
            {
            }
            // Nothing is ever assigned to this value, so WaitDelay returns null.
            return waitDelayRet;
        }
    }
}
