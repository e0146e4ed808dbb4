/*
 * Builds KML markup as plain strings. Placemarks become Point placemarks, paths become LineString
 * placemarks, and two kinds of style become Style elements. A folder object collects these items
 * in four lists, and createFoldersContent reads those lists to emit one Folder element. Placemark,
 * Path and the two style classes are plain field holders that callers fill in before rendering.
 * Nothing is validated, and strings are written as given except the few passed through
 * SecurityElement.Escape. Every type here checks its license once in a static constructor, so the
 * first use of any of them can fail.
 */
using Dorteren2000_2025;
using System.Collections.Generic;
using System.Windows.Forms;
using Microsoft.VisualBasic;

using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.IO;
using Microsoft.VisualBasic.CompilerServices;

namespace pelvodex2025
{
    public partial class pelvodex2025_x64
    {
        public partial class Class_CadCommands_Pelvodex
        {
            public partial class Document
            {
                /// <summary>
                /// Runs once, before the first use of Document. LicenseManager.Validate throws
                /// LicenseException when no valid license is granted, and an exception from a
                /// static constructor reaches that first use as a TypeInitializationException.
                /// </summary>
                static Document()
                {
                    System.ComponentModel.LicenseManager.Validate(typeof(pelvodex2025_x64.Class_CadCommands_Pelvodex.Document));
                }
            }

            /// <summary>
            /// Keeps no fields. Each create method turns one data object into a KML fragment,
            /// indented in three-space steps and ending lines with CRLF, so the fragments can be
            /// joined by plain concatenation.
            /// </summary>
            [LicenseProvider(typeof(DorterenLicenseProvider))]
            private class KmlWriter
            {
                public KmlWriter()
                {
                    e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
                }

                static KmlWriter()
                {
                    System.ComponentModel.LicenseManager.Validate(typeof(pelvodex2025_x64.Class_CadCommands_Pelvodex.KmlWriter));
                }

                /// <summary>
                /// Returns one Placemark holding a Point. The name and description go through
                /// SecurityElement.Escape, so characters such as &lt; and &amp; become entities,
                /// while styleName and altitudeMode are inserted unchanged. The whole description
                /// element is left out when description is null or empty.
                /// </summary>
                public string createPlacemark(Placemark e)
                {
                    string kml = "";
                    kml = kml + "   <Placemark> "+"\r\n";
                    kml = kml + "      <name>"+System.Security.SecurityElement.Escape(e.name)+"</name>"+"\r\n";
                    if (!string.IsNullOrEmpty(e.description))
                    {
                        kml = kml + "      <description>"+System.Security.SecurityElement.Escape(e.description)+"</description>"+"\r\n";
                    }
                    // The style reference is a direct child of the Placemark. Placemark and path
                    // output share this layout.
                    kml = kml + "      <styleUrl>"+e.styleName+"</styleUrl>"+"\r\n";
                    kml = kml + "      <Point>"+"\r\n";
                    kml = kml + "         <altitudeMode>"+e.altitudeMode+"</altitudeMode>"+"\r\n";
                    // KML lists a coordinate as longitude, latitude, altitude, so lng is written
                    // before lat here; each number is formatted by doubleToString.
                    kml = kml + "         <coordinates>"+doubleToString(e.lng)+","+doubleToString(e.lat)+","+doubleToString(e.z)+"</coordinates>"+"\r\n";
                    kml += "      </Point>"+"\r\n";
                    kml += "   </Placemark> "+"\r\n";
                    return kml;
                }

                /// <summary>
                /// Returns one Placemark holding a LineString. name, styleName, tessellate and
                /// altitudeMode are inserted unchanged. coordinates is read as a flat list of x,y,z
                /// triples, so its count must be a multiple of three. A trailing pair or single
                /// value makes the i+1 or i+2 index run past the end, and List then throws
                /// ArgumentOutOfRangeException.
                /// </summary>
                public string createPath(Path e)
                {
                    string kml = "";
                    kml = kml + "   <Placemark> "+"\r\n";
                    kml = kml + "      <name>"+e.name+"</name>"+"\r\n";
                    kml = kml + "      <styleUrl>"+e.styleName+"</styleUrl>"+"\r\n";
                    kml = kml + "      <LineString>"+"\r\n";
                    kml = kml + "         <tessellate>"+e.tessellate+"</tessellate>"+"\r\n";
                    kml = kml + "         <altitudeMode>"+e.altitudeMode+"</altitudeMode>"+"\r\n";
                    kml += "         <coordinates> "+"\r\n";
                    // For an empty list lastIndex is -1, so the loop never runs and the
                    // coordinates element stays empty.
                    int lastIndex = checked(e.coordinates.Count-1);
                    // Steps by three. Six values {1,2,3,4,5,6} give lastIndex 5, so i takes 0 and
                    // then 3, and two tuples are written: 1,2,3 and 4,5,6 as doubleToString
                    // formats them, each followed by two spaces.
                    for (int i = 0; i <= lastIndex; i = checked(i + 3))
                    {
                        string x = doubleToString(e.coordinates[i]);
                        string y = doubleToString(e.coordinates[checked(i + 1)]);
                        string z = doubleToString(e.coordinates[checked(i + 2)]);
                        kml = kml + x + "," + y + "," + z + "  ";
                    }
                    kml += "         </coordinates>"+"\r\n";
                    kml += "      </LineString>"+"\r\n";
                    kml += "   </Placemark> "+"\r\n";
                    return kml;
                }

                /// <summary>
                /// Emits a Style whose id attribute is styleName. iconScale sizes the icon and
                /// textHeight becomes the LabelStyle scale, both through doubleToString. iconPath
                /// and color are inserted as given, so color must already be in the form a KML
                /// reader expects.
                /// </summary>
                public string createPlacemarkStyle(placemarkStyle e)
                {
                    return "" + "   <Style id=\"" + e.styleName + "\"> "+"\r\n" + 
                        "      <IconStyle>"+"\r\n" + 
                        "         <scale>" + doubleToString(e.iconScale) + "</scale>"+"\r\n" + 
                        "         <Icon>"+"\r\n" + 
                        "            <href>" + e.iconPath + "</href>"+"\r\n" + 
                        "         </Icon>"+"\r\n" + 
                        "         <color>" + e.color + "</color>"+"\r\n" + 
                        "      </IconStyle>"+"\r\n" + 
                        "      <LabelStyle>"+"\r\n" + 
                        "         <scale>" + doubleToString(e.textHeight) + "</scale>"+"\r\n" + 
                        "      </LabelStyle> "+"\r\n" + 
                        "   </Style> "+"\r\n";
                }

                /// <summary>
                /// Same pattern for lines: a Style with only a LineStyle, taking color as given and
                /// lineWidth through doubleToString.
                /// </summary>
                public string createPathStyle(pathStyle e)
                {
                    return "" + "   <Style id=\"" + e.styleName + "\"> "+"\r\n" + 
                        "      <LineStyle>"+"\r\n" + 
                        "         <color>" + e.color + "</color>"+"\r\n" + 
                        "         <width>" + doubleToString(e.lineWidth) + "</width>"+"\r\n" + 
                        "      </LineStyle>"+"\r\n" + 
                        "   </Style> "+"\r\n";
                }

                /// <summary>
                /// Renders a whole folder: its escaped name, then every placemark style, every path
                /// style, every placemark and every path, each group in its list order. The result
                /// starts at &lt;Folder&gt; and ends at &lt;/Folder&gt; with no line break after
                /// it, so it still needs an enclosing document.
                /// </summary>
                public string createFoldersContent(folder e)
                {
                    string kml = "";
                    // The getters hand back the folder's own lists, so the output reflects every
                    // item added up to this call.
                    List<Placemark> kmlPlacemarkColl = e.getMyPlacemarks;
                    List<Path> kmlPathColl = e.getMyPaths;
                    List<placemarkStyle> kmlPlacemarkStyles = e.getMyPlacemarkStyles;
                    List<pathStyle> kmlPathStyles = e.getMyPathStyles;
                    kml += "   <Folder>"+"\r\n";
                    kml = kml + "      <name>"+System.Security.SecurityElement.Escape(e.getName)+"</name>"+"\r\n";

                    // Styles are written before any placemark or path, so each Style id appears in
                    // the text ahead of the styleUrl entries that name it.
                    if (kmlPlacemarkStyles.Count > 0)
                    {
                        for (int i = 0; i <= checked(kmlPlacemarkStyles.Count-1); i = checked(i + 1))
                        {
                            { var withBlock = new KmlWriter();
                                kml += withBlock.createPlacemarkStyle(kmlPlacemarkStyles[i]);
                            }
                        }
                    }

                    if (kmlPathStyles.Count > 0)
                    {
                        for (int i = 0; i <= checked(kmlPathStyles.Count-1); i = checked(i + 1))
                        {
                            { var withBlock = new KmlWriter();
                                kml += withBlock.createPathStyle(kmlPathStyles[i]);
                            }
                        }
                    }

                    if (kmlPlacemarkColl.Count > 0)
                    {
                        for (int i = 0; i <= checked(kmlPlacemarkColl.Count-1); i = checked(i + 1))
                        {
                            { var withBlock = new KmlWriter();
                                kml += withBlock.createPlacemark(kmlPlacemarkColl[i]);
                            }
                        }
                    }

                    if (kmlPathColl.Count > 0)
                    {
                        for (int i = 0; i <= checked(kmlPathColl.Count-1); i = checked(i + 1))
                        {
                            { var withBlock = new KmlWriter();
                                kml += withBlock.createPath(kmlPathColl[i]);
                            }
                        }
                    }

                    kml += "   </Folder>";
                    return kml;
                }
            }

            /// <summary>
            /// Collects the items of one KML Folder. The constructor starts the name empty and all
            /// four lists empty. The add methods only append, so a duplicate is kept and rendered
            /// twice.
            /// </summary>
            [LicenseProvider(typeof(DorterenLicenseProvider))]
            public class folder
            {
                private string locName;
                /// <summary>
                /// One list per kind of item. createFoldersContent writes the styles first, then
                /// placemarks, then paths, whatever order the add calls for different kinds were
                /// made in.
                /// </summary>
                private List<Placemark> myPlacemarkColl;
                private List<Path> myPathColl;
                private List<placemarkStyle> myplacemarkStyleColl;
                private List<pathStyle> mypathStyleColl;
                
                public folder()
                {
                    e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
                    locName = "";
                    myPlacemarkColl = new List<Placemark>();
                    myPathColl = new List<Path>();
                    myplacemarkStyleColl = new List<placemarkStyle>();
                    mypathStyleColl = new List<pathStyle>();
                }

                static folder()
                {
                    System.ComponentModel.LicenseManager.Validate(typeof(pelvodex2025_x64.Class_CadCommands_Pelvodex.folder));
                }

                /// <summary>
                /// Returns the live list rather than a copy, so items added or removed through it
                /// also reach the rendered output.
                /// </summary>
                public List<Placemark> getMyPlacemarks
                {
                    get
                    {
                        return myPlacemarkColl;
                    }
                }

                public List<Path> getMyPaths
                {
                    get
                    {
                        return myPathColl;
                    }
                }

                public List<placemarkStyle> getMyPlacemarkStyles
                {
                    get
                    {
                        return myplacemarkStyleColl;
                    }
                }

                public List<pathStyle> getMyPathStyles
                {
                    get
                    {
                        return mypathStyleColl;
                    }
                }

                public string getName
                {
                    get
                    {
                        return locName;
                    }
                }

                /// <summary>
                /// The name is stored raw and escaped only when createFoldersContent renders it.
                /// </summary>
                public void setName(string name)
                {
                    locName = name;
                }

                public void addPlacemark(Placemark myPlacemark)
                {
                    myPlacemarkColl.Add(myPlacemark);
                }

                public void addPath(Path myPath)
                {
                    myPathColl.Add(myPath);
                }

                public void addPlacemarkStyle(placemarkStyle myPlacemarkStyle)
                {
                    myplacemarkStyleColl.Add(myPlacemarkStyle);
                }

                public void addPathStyle(pathStyle myPathStyle)
                {
                    mypathStyleColl.Add(myPathStyle);
                }
            }

            /// <summary>
            /// Field holder for one point: lat and lng are written as latitude and longitude and z
            /// as altitude. createPlacemark reads every string field without checks.
            /// </summary>
            [LicenseProvider(typeof(DorterenLicenseProvider))]
            public class Placemark
            {
                public double lat;
                public double lng;
                public double z;
                public string styleName;
                public string name;
                public string altitudeMode;
                public string description;
                public Placemark()
                {
                    e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
                }

                static Placemark()
                {
                    System.ComponentModel.LicenseManager.Validate(typeof(pelvodex2025_x64.Class_CadCommands_Pelvodex.Placemark));
                }
            }

            /// <summary>
            /// Field holder for one line. coordinates holds the x,y,z values of each vertex in
            /// sequence, and tessellate is a string written as is.
            /// </summary>
            [LicenseProvider(typeof(DorterenLicenseProvider))]
            public class Path
            {
                public string name;
                public List<double> coordinates;
                public string tessellate;
                public string description;
                public string styleName;
                public string altitudeMode;

                public Path()
                {
                    e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
                }

                static Path()
                {
                    System.ComponentModel.LicenseManager.Validate(typeof(pelvodex2025_x64.Class_CadCommands_Pelvodex.Path));
                }
            }

            /// <summary>
            /// Field holder for an icon style; styleName becomes the Style id and the other fields
            /// fill IconStyle and LabelStyle.
            /// </summary>
            [LicenseProvider(typeof(DorterenLicenseProvider))]
            public class placemarkStyle
            {
                public string styleName;
                public string color;
                public double iconScale;
                public string iconPath;
                public double textHeight;
                public placemarkStyle()
                {
                    e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
                }

                static placemarkStyle()
                {
                    System.ComponentModel.LicenseManager.Validate(typeof(pelvodex2025_x64.Class_CadCommands_Pelvodex.placemarkStyle));
                }
            }

            /// <summary>
            /// Field holder for a line style; styleName becomes the Style id, and color and
            /// lineWidth fill LineStyle.
            /// </summary>
            [LicenseProvider(typeof(DorterenLicenseProvider))]
            public class pathStyle
            {
                public string styleName;
                public string color;
                public double lineWidth;

                public pathStyle()
                {
                    e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
                }

                static pathStyle()
                {
                    System.ComponentModel.LicenseManager.Validate(typeof(pelvodex2025_x64.Class_CadCommands_Pelvodex.pathStyle));
                }
            }

            /// <summary>
            /// In this file this type has only its constructors; its static constructor runs the
            /// same license check as the other types.
            /// </summary>
            [LicenseProvider(typeof(DorterenLicenseProvider))]
            public class Class_SelectEntitesForKmlExport2
            {
                public Class_SelectEntitesForKmlExport2()
                {
                    e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
                }

                static Class_SelectEntitesForKmlExport2()
                {
                    System.ComponentModel.LicenseManager.Validate(typeof(pelvodex2025_x64.Class_CadCommands_Pelvodex.Class_SelectEntitesForKmlExport2));
                }
            }
        }
    }
}
