// Stand-in for Windows' System Information program (msinfo32): a window that lists this machine's
// system summary (operating system, machine, processors, memory, runtime, display), read from the
// runtime and from /proc where the machine has it.
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace msinfo32
{
    public static class SystemInformationWindow
    {
        [STAThread]
        public static void Main()
        {
            // This stub shows a single flat summary list, unlike the real System Information
            // window, which also has a category tree (System Summary, Hardware Resources,
            // Components, Software Environment) beside its details pane.
            ListView lvSummary = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true };
            lvSummary.Columns.Add("Item", 200);
            lvSummary.Columns.Add("Value", 520);
            foreach (string[] item in Summary()) lvSummary.Items.Add(new ListViewItem(item));
            Form frmWindow = new Form { Text = "System Information", ClientSize = new Size(740, 360) };
            frmWindow.Controls.Add(lvSummary);
            Application.Run(frmWindow);
        }

        static string[][] Summary()
        {
            Type tMono = Type.GetType("Mono.Runtime");
            string strRuntime = tMono != null ? (string)tMono.GetMethod("GetDisplayName", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static).Invoke(null, null) : Environment.Version.ToString();
            return new[]
            {
                new[] { "OS Name", ProcValue("/etc/os-release", "PRETTY_NAME=", Environment.OSVersion.ToString()).Trim('"') },
                new[] { "Version", ProcValue("/proc/version", "", Environment.OSVersion.VersionString) },
                new[] { "System Name", Environment.MachineName },
                new[] { "User Name", Environment.UserName },
                new[] { "System Type", Environment.Is64BitOperatingSystem ? "64-bit" : "32-bit" },
                new[] { "Processor", ProcValue("/proc/cpuinfo", "model name", "") + " (" + Environment.ProcessorCount + " logical processors)" },
                new[] { "Total Physical Memory", ProcValue("/proc/meminfo", "MemTotal:", "") },
                new[] { "Available Physical Memory", ProcValue("/proc/meminfo", "MemAvailable:", "") },
                new[] { "Runtime", strRuntime },
                new[] { "Display", Screen.PrimaryScreen.Bounds.Width + " x " + Screen.PrimaryScreen.Bounds.Height },
                new[] { "Time Zone", TimeZoneInfo.Local.DisplayName },
            };
        }

        // The rest of the first line of strFile that starts with strKey (a "key: value" line keeps its value), else strDefault.
        static string ProcValue(string strFile, string strKey, string strDefault)
        {
            if (!File.Exists(strFile)) return strDefault;
            string strLine = File.ReadLines(strFile).FirstOrDefault(l => l.StartsWith(strKey));
            if (strLine == null) return strDefault;
            strLine = strLine.Substring(strKey.Length);
            return strLine.Contains(':') && strKey != "" && !strKey.EndsWith(":") ? strLine.Substring(strLine.IndexOf(':') + 1).Trim() : strLine.Trim();
        }
    }
}
