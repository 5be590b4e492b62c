/*
 * Adds files to the Windows shell's recent-documents list and reads them back. Add hands a path to
 * SHAddToRecentDocs. ToList scans the user's Recent folder for .lnk shortcuts and resolves each
 * target through a WScript.Shell COM object. It keeps up to ten targets whose extension is listed
 * in extensions.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace TachoFileViewer
{
    internal sealed class MostRecentlyUsed
    {
        /// <summary>
        /// Matched against the lowercased target extension, so entries must be lowercase and keep
        /// their leading dot.
        /// </summary>
        private static string[] extensions = { ".ddd", ".v1b", ".s1b", ".c1b", ".tgd", ".dc", ".vu" };

        [DllImport("shell32.dll", CharSet = CharSet.Ansi)]
        static extern void SHAddToRecentDocs(ShellAddToRecentDocsFlags flag, string path);

        public static void Add(string path)
        {
            SHAddToRecentDocs(ShellAddToRecentDocsFlags.Path, path);
        }

        public static List<string> ToList()
        {
            List<string> result = new List<string>();

            DirectoryInfo directoryInfo = new DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.Recent));
            // Newest shortcuts come first, so the ten returned are the most recently used matches,
            // in order.
            List<FileInfo> files = directoryInfo.GetFiles("*.lnk").OrderByDescending(fi => fi.LastWriteTimeUtc).ToList();
            if (files.Count < 1)
                return result;

            dynamic shell = CreateComInstance("Wscript.Shell");
            foreach (FileInfo file in files)
            {
                dynamic shortcut = shell.CreateShortcut(file.FullName);
                string targetPath = shortcut.TargetPath;
                if (extensions.Contains(Path.GetExtension(targetPath).ToLower()))
                    result.Add(targetPath);
                System.Runtime.InteropServices.Marshal.FinalReleaseComObject(shortcut);
                // Stops at ten matches, once the current shortcut is released.
                if (result.Count == 10)
                    break;
            }
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(shell);
            return result;
        }

        private static dynamic CreateComInstance(string progId)
        {
            Type t = Type.GetTypeFromProgID(progId);
            if (t == null)
                return null;
            return Activator.CreateInstance(t);
        }

        private enum ShellAddToRecentDocsFlags
        {
            Pidl = 0x001,
            /// <summary>
            /// Tells SHAddToRecentDocs that its second argument is a path string rather than an
            /// item ID list.
            /// </summary>
            Path = 0x002
        }
    }
}
