/*
 * Keeps the recent paths in memory, newest first and capped at the given maximum, and rebuilds the
 * menu from them so every sub-item uses the one click handler. The registry is read only by
 * LoadPathsFromRegistry, which the constructor calls when asked and which does not rebuild the
 * menu itself. AddNewPath changes only memory and the menu, so callers must call
 * SavePathsToRegistry to keep the list.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using Microsoft.Win32;

namespace Veltelio.SylaDor.Libraries.csharptools
{
    /// <summary>
    /// The most recently used files, newest first, kept under HKCU at a registry key as values "0", "1", ...
    /// Each path is a sub-item of the menu whose Text is the full path.
    /// </summary>
    public class RecentFiles
    {
        private string m_reg_key;
        private MenuItem m_menu;
        private MenuItem m_enabled_item;
        private EventHandler m_click;
        private int m_max;
        private ArrayList m_paths = new ArrayList();

        public RecentFiles(string a_reg_key, MenuItem a_menu, MenuItem a_enabled_item, bool a_load,
                           EventHandler a_click, int a_max)
        {
            // Trailing backslashes are dropped, so "Software\App\Recent\" and
            // "Software\App\Recent" name the same key.
            m_reg_key = a_reg_key.TrimEnd('\\');
            m_menu = a_menu;
            m_enabled_item = a_enabled_item;
            m_click = a_click;
            m_max = a_max;
            if (a_load)
                LoadPathsFromRegistry();
            UpdateMenu();
        }

        public string[] Paths
        {
            // The caller gets a copy, so changing the array does not change the list.
            get { return (string[])m_paths.ToArray(typeof(string)); }
        }

        public void AddNewPath(string a_path)
        {
            // The loop runs backwards so RemoveAt cannot skip an entry. The match ignores case, so
            // "C:\a.txt" and "c:\A.TXT" count as one path.
            for (int i = m_paths.Count - 1; i >= 0; i--)
                if (string.Equals((string)m_paths[i], a_path, StringComparison.OrdinalIgnoreCase))
                    m_paths.RemoveAt(i);
            m_paths.Insert(0, a_path);
            // With a maximum of 3, adding d to [a, b, c] gives [d, a, b, c], and c is cut off.
            if (m_paths.Count > m_max)
                m_paths.RemoveRange(m_max, m_paths.Count - m_max);
            UpdateMenu();
        }

        public void LoadPathsFromRegistry()
        {
            m_paths.Clear();
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(m_reg_key))
            {
                if (key == null)
                    return;
                // Only values "0" up to max-1 are read, and empty or non-string values are
                // skipped, so later paths move up to fill the gap.
                for (int i = 0; i < m_max; i++)
                {
                    string path = key.GetValue(i.ToString()) as string;
                    if (!string.IsNullOrEmpty(path))
                        m_paths.Add(path);
                }
            }
        }

        public void SavePathsToRegistry()
        {
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(m_reg_key))
            {
                for (int i = 0; i < m_max; i++)
                {
                    // Slots past the list are deleted, so a shorter list leaves no stale paths.
                    // The false argument means a value that is already gone raises no error.
                    if (i < m_paths.Count)
                        key.SetValue(i.ToString(), m_paths[i]);
                    else
                        key.DeleteValue(i.ToString(), false);
                }
            }
        }

        private void UpdateMenu()
        {
            m_menu.MenuItems.Clear();
            foreach (string path in m_paths)
                m_menu.MenuItems.Add(new MenuItem(path, m_click));
            // The given item is enabled only while there is at least one path.
            m_enabled_item.Enabled = m_paths.Count > 0;
        }
    }
}
