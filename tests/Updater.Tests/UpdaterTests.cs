/*
 * Drives the updater end to end and checks what it leaves behind. Each test builds a temporary
 * install folder and runs the updater under mono with a path argument. It then checks which script
 * ended up as SuperGraphics.NET.exe, which one was kept as the JIC backup, and the Upgraded value
 * under SuperGraphics2020/Startup. Install and Build lay out the fake builds, and Run starts the
 * process and dismisses its dialogs. Each test deletes its folder only after all its asserts pass.
 */
using System;
using System.Diagnostics;
using System.IO;
using Microsoft.VisualBasic;
using Xunit;

namespace Updater.Tests
{
    // Runs Upgrade_SGx2.exe as a user does, from an install folder that holds it and
    // SuperGraphics.NET.exe, and presses Enter on each message box it shows (xdotool, under the
    // Xvfb display). The builds are small scripts, so the updater can start them and they end at once.
    public class UpdaterTests
    {
        static string Install(string current)
        {
            // A new GUID on each call keeps theory cases and parallel runs from sharing a folder.
            string dir = Path.Combine(Path.GetTempPath(), "sgx2-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Upgrade_SGx2.exe"), Path.Combine(dir, "Upgrade_SGx2.exe"));
            Build(dir, "SuperGraphics.NET.exe", current);
            return dir;
        }

        static void Build(string dir, string name, string version)
        {
            File.WriteAllText(Path.Combine(dir, name), Script(version));
            // chmod +x lets the written shell script be started as a program; without it,
            // launching the build fails.
            Process.Start("chmod", "+x " + Path.Combine(dir, name)).WaitForExit();
        }

        /// <summary>
        /// The version sits in the file text, so comparing a file with Script(v) shows which build
        /// ended up where; for example, Script("2.0") yields a shebang line followed by "#
        /// SuperGraphics.NET 2.0".
        /// </summary>
        static string Script(string version) => "#!/bin/sh\n# SuperGraphics.NET " + version + "\n";

        static int Run(string dir, string arg)
        {
            var psi = new ProcessStartInfo("mono", "Upgrade_SGx2.exe " + arg) { WorkingDirectory = dir, UseShellExecute = false };
            // MONO_IOMAP=all has mono resolve file paths without regard to case or separator
            // style, as a Windows program expects.
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (var p = Process.Start(psi))
            {
                DateTime deadline = DateTime.Now.AddSeconds(60);
                // The loop polls every 500 ms and presses Return whenever any visible window
                // exists, so message boxes never block the run. After 60 seconds it kills the
                // process and throws TimeoutException.
                while (!p.WaitForExit(500))
                {
                    if (DateTime.Now > deadline) { p.Kill(); throw new TimeoutException("updater did not end"); }
                    if (Xdotool("search --onlyvisible --name .") != "") Xdotool("key Return");
                }
                return p.ExitCode;
            }
        }

        static string Xdotool(string args)
        {
            using (var x = Process.Start(new ProcessStartInfo("xdotool", args) { UseShellExecute = false, RedirectStandardOutput = true }))
            {
                string s = x.StandardOutput.ReadToEnd();
                x.WaitForExit();
                // Trim makes whitespace-only search output count as no window found in Run.
                return s.Trim();
            }
        }

        [Theory]
        [InlineData("SGx2_RLS.exe", "RLS.txt")]
        [InlineData("SGx2_BETA.exe", "BETA.txt")]
        public void Upgrade_InstallsNewBuild_KeepsOldAsBackup(string build, string channel)
        {
            string dir = Install("1.0");
            Build(dir, build, "2.0");

            Assert.Equal(0, Run(dir, Path.Combine(dir, build)));

            Assert.Equal(Script("2.0"), File.ReadAllText(Path.Combine(dir, "SuperGraphics.NET.exe")));
            Assert.Equal(Script("1.0"), File.ReadAllText(Path.Combine(dir, "JICSuperGraphics.NET.exe")));
            Assert.Equal(channel, Interaction.GetSetting("SuperGraphics2020", "Startup", "Upgraded"));
            Directory.Delete(dir, true);
        }

        [Fact]
        public void DownDown_RestoresBackup()
        {
            string dir = Install("2.0");
            Build(dir, "JICSuperGraphics.NET.exe", "1.0");

            // The test never creates DOWN.DOWN; the argument asks for the backup to be restored.
            Assert.Equal(0, Run(dir, Path.Combine(dir, "DOWN.DOWN")));

            Assert.Equal(Script("1.0"), File.ReadAllText(Path.Combine(dir, "SuperGraphics.NET.exe")));
            Directory.Delete(dir, true);
        }

        [Fact]
        public void Upgrade_MissingNewBuild_RollsBack_UpgradedZero()
        {
            string dir = Install("1.0");
            // Seeding Upgraded with RLS.txt first proves that the updater itself writes "0",
            // rather than the setting just being absent.
            Interaction.SaveSetting("SuperGraphics2020", "Startup", "Upgraded", "RLS.txt");

            // The exit code is ignored here, since the new build is missing; only the rollback
            // state is checked.
            Run(dir, Path.Combine(dir, "SGx2_RLS.exe"));

            Assert.Equal(Script("1.0"), File.ReadAllText(Path.Combine(dir, "SuperGraphics.NET.exe")));
            Assert.Equal("0", Interaction.GetSetting("SuperGraphics2020", "Startup", "Upgraded"));
            Directory.Delete(dir, true);
        }
    }
}
