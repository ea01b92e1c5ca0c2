// Stand-in for the Windows Script Host's WScript.Shell (a Windows-only COM server): the members the
// suite calls late-bound, doing the work through System.Environment and System.Diagnostics.
using System;
using System.Collections;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace IWshRuntimeLibrary
{
    [ComVisible(true)]
    [ProgId("WScript.Shell")]
    public class WshShell
    {
        /// <summary>
        /// Replaces each %NAME% with that environment variable, matching the name without regard to
        /// case as Windows does; an unknown name is left as it is. USERNAME, which Windows always
        /// defines, falls back to the account name.
        /// </summary>
        public string ExpandEnvironmentStrings(string Src)
        {
            return Regex.Replace(Src, "%([^%]+)%", m =>
            {
                string name = m.Groups[1].Value;
                foreach (DictionaryEntry e in Environment.GetEnvironmentVariables())
                    if (string.Equals((string)e.Key, name, StringComparison.OrdinalIgnoreCase)) return (string)e.Value;
                if (string.Equals(name, "USERNAME", StringComparison.OrdinalIgnoreCase)) return Environment.UserName;
                return m.Value;
            });
        }

        /// <summary>Starts the command line (program, quoted or not, then its arguments) without waiting.</summary>
        public Process Exec(string Command)
        {
            Match m = Regex.Match(Command.Trim(), "^(\"[^\"]*\"|\\S+)\\s*(.*)$");
            var psi = new ProcessStartInfo(m.Groups[1].Value.Trim('"'), m.Groups[2].Value) { UseShellExecute = false };
            return Process.Start(psi);
        }
    }
}
