/*
 * Turns folders of placemarks and paths, each with its styles, into KML text. A folder collects
 * Placemark, Path, placemarkStyle and pathStyle objects in lists. KmlWriter.createFoldersContent
 * reads those lists and asks createPlacemarkStyle, createPathStyle, createPlacemark and createPath
 * for one text fragment per item, joining them between a folder opening and a closing fragment.
 * Each writer method builds its fragment by plain string concatenation and keeps no state between
 * calls. Numbers pass through Class_CadCommands_icad.doubleToString, while names and descriptions
 * are escaped for XML only where noted below.
 */
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using System.ComponentModel;

namespace icad_renrefen_2023
{
    public partial class icad_renrefen_2023
    {
        public partial class Class_CadCommands_icad
        {
            /// <summary>
            /// Stateless builder: every method takes one data object and returns its KML fragment,
            /// leaving the caller to join the pieces.
            /// </summary>
            [LicenseProvider(typeof(eHlo7tPSxnT0STqo5V.ePD5qYvgRqdqhTNPDc))]
            private class KmlWriter
            {
                /// <summary>
                /// Builds one placemark fragment: an opening, the name, an optional description and
                /// the style reference, then a point whose coordinates are written longitude first,
                /// then latitude, then z, the order KML expects.
                /// </summary>
                public string createPlacemark(icad_renrefen_2023.Class_CadCommands_icad.Placemark e)
                {
                    string kml = default;
                    if(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(132)) {
                    } else {
                        kml = "";
                        kml += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14084);
                        // SecurityElement.Escape replaces <, >, &, quotes and apostrophes with XML
                        // entities, so a name like A&B stays well-formed; styleName and
                        // altitudeMode below are inserted unescaped.
                        kml = kml + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14114) + System.Security.SecurityElement.Escape(e.name) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14130);
                        // CompareString treats null as equal to the empty string, so the
                        // description element is left out both for a null and for an empty
                        // description.
                        if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(e.description, "", false) != 0)
                        {
                            kml = kml + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14152) + System.Security.SecurityElement.Escape(e.description) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14182);
                        }
                        kml = kml + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14218) + e.styleName + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14244);
                    }
                    kml += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14274);
                    kml = kml + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14296) + e.altitudeMode + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14328);
                    // For example, a placemark with lng 13.4 and lat 52.5 writes the 13.4 value
                    // first, then 52.5, then z, with the fragments at 14398 and 14404 between
                    // them.
                    kml = kml + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14366) + icad_renrefen_2023.Class_CadCommands_icad.doubleToString(e.lng) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14398) + icad_renrefen_2023.Class_CadCommands_icad.doubleToString(e.lat) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14404) + icad_renrefen_2023.Class_CadCommands_icad.doubleToString(e.z) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14410);
                    kml += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14448);
                    kml += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14472);
                    return kml;
                }
                /// <summary>
                /// Builds one path fragment: opening, name, style reference, tessellate and
                /// altitude-mode settings, the coordinate triples, then three closing fragments.
                /// The name is inserted as given, without escaping.
                /// </summary>
                public string createPath(icad_renrefen_2023.Class_CadCommands_icad.Path e)
                {
                    string kml = default;
                    int index = default, lastIndex = default;
                    if(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(136)) {
                    } else {
                        kml = "";
                        kml += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14504);
                        kml = kml + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14534) + e.name + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14550);
                        kml = kml + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14572) + e.styleName + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14598);
                        kml += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14628);
                        kml = kml + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14660) + e.tessellate + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14688);
                        kml = kml + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14722) + e.altitudeMode + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14754);
                        kml += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14792);
                        // coordinates is a flat list of x, y, height triples. With 6 values
                        // lastIndex is 5, and the loop reads indices 0 to 2 and then 3 to 5. A
                        // count that is not a multiple of three sends index+1 or index+2 past the
                        // end and throws ArgumentOutOfRangeException. An empty list gives
                        // lastIndex -1, so no triples are written.
                        lastIndex = checked(e.coordinates.Count - 1);
                        index = 0;
                    }
                    // Steps of three keep index on the x of each triple; checked arithmetic throws
                    // OverflowException rather than wrapping.
                    for (; index <= lastIndex; index = checked(index + 3))
                    {
                        string x = icad_renrefen_2023.Class_CadCommands_icad.doubleToString(e.coordinates[index]);
                        string y = icad_renrefen_2023.Class_CadCommands_icad.doubleToString(e.coordinates[checked(index + 1)]);
                        string height = icad_renrefen_2023.Class_CadCommands_icad.doubleToString(e.coordinates[checked(index + 2)]);
                        kml = kml + x + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14826) + y + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14832) + height + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14838);
                    }
                    kml += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14846);
                    kml += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14882);
                    kml += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14916);
                    return kml;
                }
                /// <summary>
                /// Builds a placemark style fragment in one expression, placing style name, icon
                /// scale, icon path, colour and text height between fixed fragments; the two
                /// doubles go through doubleToString, while the strings are inserted as given.
                /// </summary>
                public string createPlacemarkStyle(icad_renrefen_2023.Class_CadCommands_icad.placemarkStyle e)
                {
                    return "" + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14948) + e.styleName + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14974) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14986) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15016) + icad_renrefen_2023.Class_CadCommands_icad.doubleToString(e.iconScale) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15034) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15058) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15078) + e.iconPath + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15094) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15116) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15138) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15170) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15202) + e.color + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15220) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15244) + icad_renrefen_2023.Class_CadCommands_icad.doubleToString(e.textHeight) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15262) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15286) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15320);
                }
                /// <summary>
                /// Same pattern as createPlacemarkStyle for lines: style name, colour and line
                /// width, with only the width formatted through doubleToString.
                /// </summary>
                public string createPathStyle(icad_renrefen_2023.Class_CadCommands_icad.pathStyle e)
                {
                    return "" + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15344) + e.styleName + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15370) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15382) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15412) + e.color + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15430) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15454) + icad_renrefen_2023.Class_CadCommands_icad.doubleToString(e.lineWidth) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15472) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15496) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15528);
                }
                /// <summary>
                /// Writes a whole folder: opening fragment, escaped folder name, every placemark
                /// style, every path style, every placemark and every path, each group in list
                /// insertion order, then the closing fragment.
                /// </summary>
                public string createFoldersContent(icad_renrefen_2023.Class_CadCommands_icad.folder e)
                {
                    string kml = default;
                    System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.Placemark> placemarks = default;
                    System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.Path> paths = default;
                    if(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(140)) {
                    } else {
                        kml = "";
                        placemarks = e.getMyPlacemarks;
                        paths = e.getMyPaths;
                        System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.placemarkStyle> placemarkStyles = e.getMyPlacemarkStyles;
                        System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.pathStyle> pathStyles = e.getMyPathStyles;
                        kml += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15552);
                        kml = kml + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15576) + System.Security.SecurityElement.Escape(e.getName) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15592);
                        for (int i = 0; i < placemarkStyles.Count; i++)
                        {
                            // A fresh KmlWriter per item gives the same output as a single shared
                            // one, because the class has no fields.
                            icad_renrefen_2023.Class_CadCommands_icad.KmlWriter builder = new icad_renrefen_2023.Class_CadCommands_icad.KmlWriter();
                            kml += builder.createPlacemarkStyle(placemarkStyles[i]);
                        }
                        for (int i = 0; i < pathStyles.Count; i++)
                        {
                            icad_renrefen_2023.Class_CadCommands_icad.KmlWriter builder = new icad_renrefen_2023.Class_CadCommands_icad.KmlWriter();
                            kml += builder.createPathStyle(pathStyles[i]);
                        }
                    }
                    for (int i = 0; i < placemarks.Count; i++)
                    {
                        icad_renrefen_2023.Class_CadCommands_icad.KmlWriter builder = new icad_renrefen_2023.Class_CadCommands_icad.KmlWriter();
                        kml += builder.createPlacemark(placemarks[i]);
                    }
                    for (int i = 0; i < paths.Count; i++)
                    {
                        icad_renrefen_2023.Class_CadCommands_icad.KmlWriter builder = new icad_renrefen_2023.Class_CadCommands_icad.KmlWriter();
                        kml += builder.createPath(paths[i]);
                    }
                    // The closing fragment is appended once after all items, so an empty folder
                    // still yields a matching opening and closing.
                    kml += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15614);
                    return kml;
                }
            }
            /// <summary>
            /// Container for one KML folder. The constructor sets an empty name and four empty
            /// lists, and no member replaces a list afterwards, so the getters never return null.
            /// They hand out the lists themselves, so adding to a returned list changes the folder.
            /// </summary>
            [LicenseProvider(typeof(eHlo7tPSxnT0STqo5V.ePD5qYvgRqdqhTNPDc))]
            public class folder
            {
                private string _name;
                private System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.Placemark> _placemarks;
                private System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.Path> _paths;
                private System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.placemarkStyle> _placemarkStyles;
                private System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.pathStyle> _pathStyles;
                public folder()
                {
                    _name = "";
                    _placemarks = new System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.Placemark>();
                    _paths = new System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.Path>();
                    _placemarkStyles = new System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.placemarkStyle>();
                    _pathStyles = new System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.pathStyle>();
                }
                public System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.Placemark> getMyPlacemarks
                {
                    get
                    {
                        return _placemarks;
                    }
                }
                public System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.Path> getMyPaths
                {
                    get
                    {
                        return _paths;
                    }
                }
                public System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.placemarkStyle> getMyPlacemarkStyles
                {
                    get
                    {
                        return _placemarkStyles;
                    }
                }
                public System.Collections.Generic.List<icad_renrefen_2023.Class_CadCommands_icad.pathStyle> getMyPathStyles
                {
                    get
                    {
                        return _pathStyles;
                    }
                }
                public string getName
                {
                    get
                    {
                        return _name;
                    }
                }
                /// <summary>
                /// Accepts any string; the value is escaped only when createFoldersContent writes
                /// it.
                /// </summary>
                public void setName(string name)
                {
                    _name = name;
                }
                /// <summary>
                /// Items are appended in call order, and that order is kept in the output;
                /// duplicates are not checked and are written twice.
                /// </summary>
                public void addPlacemark(icad_renrefen_2023.Class_CadCommands_icad.Placemark myPlacemark)
                {
                    _placemarks.Add(myPlacemark);
                }
                public void addPath(icad_renrefen_2023.Class_CadCommands_icad.Path myPath)
                {
                    _paths.Add(myPath);
                }
                public void addPlacemarkStyle(icad_renrefen_2023.Class_CadCommands_icad.placemarkStyle myPlacemarkStyle)
                {
                    _placemarkStyles.Add(myPlacemarkStyle);
                }
                public void addPathStyle(icad_renrefen_2023.Class_CadCommands_icad.pathStyle myPathStyle)
                {
                    _pathStyles.Add(myPathStyle);
                }
            }
            /// <summary>
            /// Plain data for one point: lng and lat are written as the first two coordinates and z
            /// as the third, while altitudeMode and styleName are copied into the output as given.
            /// </summary>
            [LicenseProvider(typeof(eHlo7tPSxnT0STqo5V.ePD5qYvgRqdqhTNPDc))]
            public class Placemark
            {
                public double lat;
                public double lng;
                public double z;
                public string styleName;
                public string name;
                public string altitudeMode;
                public string description;
            }
            /// <summary>
            /// Plain data for one line: createPath reads coordinates in steps of three, and
            /// tessellate and altitudeMode are written as given.
            /// </summary>
            [LicenseProvider(typeof(eHlo7tPSxnT0STqo5V.ePD5qYvgRqdqhTNPDc))]
            public class Path
            {
                public string name;
                public System.Collections.Generic.List<double> coordinates;
                public string tessellate;
                public string description;
                public string styleName;
                public string altitudeMode;
            }
            /// <summary>
            /// Icon and label settings for createPlacemarkStyle; styleName goes into the style
            /// fragment, while Placemark.styleName goes into a placemark's style reference.
            /// </summary>
            [LicenseProvider(typeof(eHlo7tPSxnT0STqo5V.ePD5qYvgRqdqhTNPDc))]
            public class placemarkStyle
            {
                public string styleName;
                public string color;
                public double iconScale;
                public string iconPath;
                public double textHeight;
            }
            /// <summary>
            /// Line settings for createPathStyle; lineWidth goes through doubleToString, while
            /// color is written as given.
            /// </summary>
            [LicenseProvider(typeof(eHlo7tPSxnT0STqo5V.ePD5qYvgRqdqhTNPDc))]
            public class pathStyle
            {
                public string styleName;
                public string color;
                public double lineWidth;
            }
            [LicenseProvider(typeof(eHlo7tPSxnT0STqo5V.ePD5qYvgRqdqhTNPDc))]
            public class Class_SelectEntitesForKmlExport2
            {
            }
        }
    }
}
