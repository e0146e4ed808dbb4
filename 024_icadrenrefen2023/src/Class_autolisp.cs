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

        /// <summary>
        /// Writes a script file into the same folder as the given drawing-exchange file. The script
        /// is named with a timestamp so repeated runs do not overwrite each other, and its path is
        /// left in lispPathWithLispNameWithLSP for the caller.
        /// </summary>
        public void createLispFile(string dxfFilePathWithDxfName)
        {
            if(eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNyAX1t3L5(0)) {
            } else {
                // Takes the folder by dropping the last backslash-separated segment and re-adding
                // a separator after each remaining part. A path with no backslash gives an empty
                // folder, so the script lands in the current directory.
                string[] pathParts = dxfFilePathWithDxfName.Split(new char[]{'\\'});
                string lispDxfPath;
                lispFolderPath = "";
                for (int i = 0; i < pathParts.Length - 1; i++)
                {
                    lispFolderPath = lispFolderPath + pathParts[i] + eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(80);
                }
                // Must run before lispFileName and the full path are built, since both read
                // lispNameWithoutLSP.
                createLispName();
                lispFileName = lispNameWithoutLSP + eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(86);
                lispPathWithLispNameWithLSP = lispFolderPath + lispFileName;
                // The drawing path is rewritten before it is embedded in the script text, so that
                // it survives being placed inside a quoted string there.
                lispDxfPath = dxfFilePathWithDxfName.Replace(eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(98), eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(104));
                // Passing false for append means an existing file of the same name is truncated.
                using (StreamWriter writer = new StreamWriter(lispPathWithLispNameWithLSP, false))
                {
                    writer.WriteLine(eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(112) + lispNameWithoutLSP + eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(130));
                    writer.WriteLine(eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(140) + lispDxfPath + eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(182));
                    writer.WriteLine(eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(230));
                    writer.WriteLine(eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(332));
                    writer.WriteLine(eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(388));
                    writer.WriteLine(eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(406));
                    writer.Close();
                    writer.Dispose();
                }
            }
        }

        /// <summary>
        /// Name prefix plus the current local time. Two calls within the same timestamp unit yield
        /// the same name.
        /// </summary>
        public void createLispName()
        {
            lispNameWithoutLSP = eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(412) + DateTime.Now.ToString(eRAA9LeTB9NemKqfix.eu1eKul68jBVs7oW3T.eNnAfUpxnR(420));
        }
    }
}
