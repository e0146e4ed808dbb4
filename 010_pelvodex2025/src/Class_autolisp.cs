/*
 * Writes a small AutoLISP file next to a given DXF file. The LISP defines a command that inserts
 * that DXF at the origin. createLispFile derives the folder from the DXF path, calls
 * createLispName for a time-stamped command name, and writes the file. It leaves the command name
 * and the full .lsp path in public fields for the caller.
 */
using System;
using Dorteren2000_2025;
using System.Data.SqlClient;
using System.Data.SqlTypes;
using System.IO;

using System.ComponentModel;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;

namespace pelvodex2025
{
    [LicenseProvider(typeof(DorterenLicenseProvider))]
    public class Class_autolisp
    {
        private string locLispPath_without_lispName;
        private string locLispName;
        public string lispNameWithoutLSP;
        public string lispPathWithLispNameWithLSP;

        public Class_autolisp()
        {
            e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
        }

        static Class_autolisp()
        {
            System.ComponentModel.LicenseManager.Validate(typeof(Class_autolisp));
        }

        /// <summary>
        /// The split keeps every segment but the last. C:\work\site.dxf gives C:, work and
        /// site.dxf, so lastFolderIndex is 1 and the folder becomes C:\work\. A path with no
        /// backslash gives -1 and an empty folder.
        /// </summary>
        public void createLispFile(string dxfFilePathWithDxfName)
        {
            int i = default;
            int lastFolderIndex = default;
            string[] buffer;
            string dxfFilePathWithDxfName_Lisp;

            buffer = dxfFilePathWithDxfName.Split('\\');

            lastFolderIndex = checked(buffer.Length - 2);
            locLispPath_without_lispName = "";
            i = 0;
            for (; i <= lastFolderIndex; i = checked(i + 1))
			{
                locLispPath_without_lispName = locLispPath_without_lispName + buffer[i] + "\\";
            };

            createLispName();
            locLispName = lispNameWithoutLSP + ".lsp";

            lispPathWithLispNameWithLSP = locLispPath_without_lispName + locLispName;

            // AutoLISP strings treat backslash as an escape character, so the DXF path is written
            // with forward slashes.
            dxfFilePathWithDxfName_Lisp = dxfFilePathWithDxfName.Replace("\\", "/");

            // Append set to false overwrites any existing file with the same name.
            using (System.IO.StreamWriter writer = new System.IO.StreamWriter(lispPathWithLispNameWithLSP, false))
            {
				writer.WriteLine("(defun c:" + lispNameWithoutLSP + "()");
                writer.WriteLine("   (command \"-insert\" \"" + dxfFilePathWithDxfName_Lisp + "\" \"0,0,0\" 1 1 0)");
                writer.WriteLine("   (vl-lsp-stderror \"no-mode\")");
                writer.WriteLine("   (vl-exit-with-value 0)");
                writer.WriteLine(")");
                writer.WriteLine("(vl-load-com)");
                writer.Close();
                writer.Dispose();

            }
        }

        /// <summary>
        /// The name is _e followed by the timestamp to the second. hh is the 12-hour clock hour, so
        /// 01:05 and 13:05 give the same digits.
        /// </summary>
        public void createLispName()
        {
            lispNameWithoutLSP = "_e" + DateTime.Now.ToString("yyMMddhhmmss");
        }
    }
}
