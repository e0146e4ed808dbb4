/*
 * Writes a small text file next to a given DXF file. The folder is taken from the DXF path and a
 * time-based name is generated; six lines are then written, built from fixed fragments, that name
 * and a rewritten DXF path. createLispFile drives the work and calls createLispName, so the two
 * public fields hold useful values only after createLispFile has run.
 */
using System;
using System.IO;
using System.Web.Services;
using System.Windows.Forms;
using System.ComponentModel;

namespace icad_renrefen_2023
{
    [LicenseProvider(typeof(eHlo7tPSxnT0STqo5V.ePD5qYvgRqdqhTNPDc))]
    public class Class_autolisp
    {
        private string lispFolderPath;
        private string lispFileName;
        public string lispNameWithoutLSP;
        public string lispPathWithLispNameWithLSP;

        public void createLispFile(string dxfFilePathWithDxfName)
        {
            if(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(0)) {
            } else {
                // Splits on backslash only: C:\jobs\a.dxf gives C:, jobs and a.dxf, and the loop
                // keeps all but the last part, each followed by ekyHrWWdEQ(80). With no backslash
                // the folder stays empty, so the file lands in the working directory.
                string[] pathParts = dxfFilePathWithDxfName.Split(new char[]{'\\'});
                string lispDxfPath;
                lispFolderPath = "";
                for (int i = 0; i < pathParts.Length - 1; i++)
                {
                    lispFolderPath = lispFolderPath + pathParts[i] + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(80);
                }
                // Must come before the next line, which reads the name this call sets.
                createLispName();
                lispFileName = lispNameWithoutLSP + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(86);
                lispPathWithLispNameWithLSP = lispFolderPath + lispFileName;
                lispDxfPath = dxfFilePathWithDxfName.Replace(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(98), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(104));
                // append is false, so a file already at that path is overwritten.
                using (StreamWriter writer = new StreamWriter(lispPathWithLispNameWithLSP, false))
                {
                    writer.WriteLine(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(112) + lispNameWithoutLSP + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(130));
                    writer.WriteLine(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(140) + lispDxfPath + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(182));
                    writer.WriteLine(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(230));
                    writer.WriteLine(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(332));
                    writer.WriteLine(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(388));
                    writer.WriteLine(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(406));
                    writer.Close();
                    writer.Dispose();
                }
            }
        }

        public void createLispName()
        {
            lispNameWithoutLSP = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(412) + DateTime.Now.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(420));
        }
    }
}
