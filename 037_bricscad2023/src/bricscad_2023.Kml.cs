// The KML export that lorlefen runs after selectEntitiesToExportToKml, as the family's VB connector
// (034_bricscad2025) does it: IndexAllEntities sorts the picked entities into the lists by kind and keeps the layers
// they use, FromAutocadEntitiesToKmlEntities writes a KML folder per used layer that is on, with the Greek grid (EGSA87)
// coordinates in WGS84 (gs2wg) and each entity's colour from the KML colour table (034's hexcolors resource).
// 034's pieces compare the entity kinds with blank names; the kinds here are the type library's, as this connector's
// own GetLineCoordinates3 compares them. 034's block branch wants blank attribute tags, which no block carries, so it
// adds nothing and is left out. As 034's, each KML class validates the product's licence (LicenceState) before its first use.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Resources;
using System.Text;
using Microsoft.VisualBasic.CompilerServices;

namespace bricscad_2023 {
    public partial class bricscad_2023 {
        public partial class Class_CadCommands {

            /// <summary>
            /// Rebuilds the entity lists from the set selectEntitiesToExportToKml filled, then usedLayerList: the layers of
            /// layerList that at least one entity uses, in layerList order.
            /// </summary>
            public void IndexAllEntities() {
                Face3DArrayList.Clear();
                Lines3dArrayList.Clear();
                CirclesArrayList.Clear();
                usedLayerList.Clear();
                LinesArrayList.Clear();
                PolylinesArrayList.Clear();
                MTextsArrayList.Clear();
                PointsArrayList.Clear();
                TextsArrayList.Clear();
                List<string> usedLayers = new List<string>();

                for (int i = 0; i <= EntitiesSelectionSet.Count - 1; i++) {
                    BricscadDb.AcadEntity entity = EntitiesSelectionSet.Item(i);
                    string color = entity.TrueColor.ColorIndex.ToString();
                    string lineweight = Conversions.ToString((int)entity.Lineweight);
                    switch (entity.ObjectName) {
                        case "AcDbPolyline":
                            BricscadDb.AcadLWPolyline lwEntity = (BricscadDb.AcadLWPolyline)entity;
                            PolylinesArrayList.Add(new mylwPoliline { Closed = lwEntity.Closed, Coordinates = (double[])lwEntity.Coordinates, Elevation = lwEntity.Elevation, LayerName = entity.Layer, lineweight = lineweight, Color = color });
                            break;
                        case "AcDbPoint":
                            double[] p = (double[])((BricscadDb.AcadPoint)entity).Coordinates;
                            PointsArrayList.Add(new myPoint { x = p[0], y = p[1], z = p[2], Color = color, LayerName = entity.Layer });
                            break;
                        case "AcDb3dPolyline":
                            BricscadDb.Acad3DPolyline poly3dEntity = (BricscadDb.Acad3DPolyline)entity;
                            Lines3dArrayList.Add(new my3dPolyline { Closed = poly3dEntity.Closed, Coordinates = (double[])poly3dEntity.Coordinates, LayerName = entity.Layer, lineweight = lineweight, Color = color });
                            break;
                        case "AcDbLine":
                            double[] s = (double[])((BricscadDb.AcadLine)entity).StartPoint, f = (double[])((BricscadDb.AcadLine)entity).EndPoint;
                            LinesArrayList.Add(new myLine { x1 = s[0], y1 = s[1], z1 = s[2], x2 = f[0], y2 = f[1], z2 = f[2], LayerName = entity.Layer, Color = color });
                            break;
                        case "AcDbText":
                            BricscadDb.AcadText textEntity = (BricscadDb.AcadText)entity;
                            double[] t = (double[])textEntity.InsertionPoint;
                            TextsArrayList.Add(new myText { x = t[0], y = t[1], z = t[2], Height = textEntity.Height, Color = color, LayerName = entity.Layer, TextString = convert_text(textEntity.TextString) });
                            break;
                        case "AcDbMText":
                            BricscadDb.AcadMText mtextEntity = (BricscadDb.AcadMText)entity;
                            double[] m = (double[])mtextEntity.InsertionPoint;
                            MTextsArrayList.Add(new myMText { x = m[0], y = m[1], z = m[2], Height = mtextEntity.Height, Color = color, LayerName = entity.Layer, TextString = convert_text(mtextEntity.TextString) });
                            break;
                        case "AcDbCircle":
                            BricscadDb.AcadCircle circleEntity = (BricscadDb.AcadCircle)entity;
                            double[] c = (double[])circleEntity.Center;
                            CirclesArrayList.Add(new myCircle { x = c[0], y = c[1], z = c[2], Radius = circleEntity.Radius, Color = color, LayerName = entity.Layer, lineweight = lineweight });
                            break;
                        case "AcDbFace":
                            // The face holds four corners as 12 values in x,y,z order.
                            double[] v = (double[])((BricscadDb.Acad3DFace)entity).Coordinates;
                            Face3DArrayList.Add(new my3dFace { x1 = v[0], y1 = v[1], z1 = v[2], x2 = v[3], y2 = v[4], z2 = v[5], x3 = v[6], y3 = v[7], z3 = v[8], x4 = v[9], y4 = v[10], z4 = v[11], Color = color, LayerName = entity.Layer, lineweight = lineweight });
                            break;
                    }
                }

                foreach (mylwPoliline x in PolylinesArrayList) usedLayers.Add(x.LayerName);
                foreach (myPoint x in PointsArrayList) usedLayers.Add(x.LayerName);
                foreach (my3dPolyline x in Lines3dArrayList) usedLayers.Add(x.LayerName);
                foreach (myLine x in LinesArrayList) usedLayers.Add(x.LayerName);
                foreach (myText x in TextsArrayList) usedLayers.Add(x.LayerName);
                foreach (myMText x in MTextsArrayList) usedLayers.Add(x.LayerName);
                foreach (myCircle x in CirclesArrayList) usedLayers.Add(x.LayerName);
                foreach (my3dFace x in Face3DArrayList) usedLayers.Add(x.LayerName);
                foreach (mylayer layer in layerList) {
                    if (usedLayers.Contains(layer.LayerName) && !usedLayerList.Contains(layer)) {
                        usedLayerList.Add(layer);
                    }
                }
            }

            /// <summary>Keeps only letters, digits, space and = ( ) . , and drops every other character.</summary>
            private static string convert_text(string e) {
                StringBuilder xl = new StringBuilder();
                foreach (char ch in e) {
                    if (char.IsLetterOrDigit(ch) || ch == ' ' || ch == '=' || ch == '(' || ch == ')' || ch == '.' || ch == ',') {
                        xl.Append(ch);
                    }
                }
                return xl.ToString();
            }

            /// <summary>
            /// One KML folder per used layer that is on and not frozen, with the checked kinds in a fixed order (points,
            /// lines, texts, MTexts, polylines, 3D faces, circles); each entity gets a style of its own, with an id unique
            /// in the file. The file is written once at the end, also when no layer qualifies.
            /// </summary>
            public void FromAutocadEntitiesToKmlEntities(int TessellateLine, double LineWidth, string AltitudeMode, string KmlIconPath, double IconSize, bool CheckBoxExpPoints, bool CheckBoxExpLines, bool CheckBoxExpText, bool CheckBoxExpMText, bool CheckBoxExpPolylines, bool CheckBoxExp3dFaces, bool CheckBoxExpCircles, bool KeepDwgHeight, string KmlFileSavePath, double KmlTextHeight = 1.0) {
                gs2wg.Class1 lati = new gs2wg.Class1();
                // c numbers the point styles, j the path styles and i the text styles
                int c = 1, j = 1, i = 1;
                Document m_Doc = new Document();
                m_Doc.name(KmlFileSavePath);

                foreach (mylayer layer1 in usedLayerList) {
                    if (!layer1.LayerOn || layer1.layerFreeze) {
                        continue;
                    }
                    folder FolderLayer = new folder();
                    FolderLayer.setName(layer1.LayerName);
                    // a placemark with its style: a point's icon, or a text shown through its name (icon scale 0)
                    Action<string, string, string, double, double, double, double, string, string, double> placemark = (styleId, layer, color, x, y, z, iconScale, iconPath, name, textHeight) => {
                        FolderLayer.addPlacemarkStyle(new placemarkStyle { styleName = styleId, color = this.GetKMLcolor(layer, color), iconScale = iconScale, iconPath = iconPath, textHeight = textHeight });
                        FolderLayer.addPlacemark(new Placemark { lat = lati.latwgs(x, y), lng = lati.lonwgs(x, y), z = z, styleName = styleId, altitudeMode = AltitudeMode, name = name });
                    };
                    // a path with its style through x,y,z triples, or x,y pairs at one elevation
                    Action<string, string, string, double[], int, double> path = (styleId, layer, color, vertices, step, elevation) => {
                        FolderLayer.addPathStyle(new pathStyle { styleName = styleId, color = this.GetKMLcolor(layer, color), lineWidth = LineWidth });
                        List<double> Points = new List<double>();
                        for (int p = 0; p + step - 1 < vertices.Length; p += step) {
                            // KML coordinates run longitude, latitude, altitude; the heights are the drawing's.
                            Points.Add(lati.lonwgs(vertices[p], vertices[p + 1]));
                            Points.Add(lati.latwgs(vertices[p], vertices[p + 1]));
                            Points.Add(step == 3 ? vertices[p + 2] : elevation);
                        }
                        FolderLayer.addPath(new Path { coordinates = Points, tessellate = TessellateLine.ToString(), styleName = styleId, altitudeMode = AltitudeMode });
                    };

                    if (CheckBoxExpPoints) {
                        foreach (myPoint pt in PointsArrayList) {
                            if (pt.LayerName == layer1.LayerName) {
                                placemark("pm1" + c++, pt.LayerName, pt.Color, pt.x, pt.y, pt.z, IconSize, KmlIconPath, null, 0);
                            }
                        }
                    }
                    if (CheckBoxExpLines) {
                        foreach (myLine ln in LinesArrayList) {
                            if (ln.LayerName == layer1.LayerName) {
                                path("pathstyle1" + j++, ln.LayerName, ln.Color, new[] { ln.x1, ln.y1, ln.z1, ln.x2, ln.y2, ln.z2 }, 3, 0);
                            }
                        }
                    }
                    if (CheckBoxExpText) {
                        foreach (myText tx in TextsArrayList) {
                            if (tx.LayerName == layer1.LayerName) {
                                placemark("placemarktext" + i++, tx.LayerName, tx.Color, tx.x, tx.y, tx.z, 0, "root://icons/palette/2/0.png", tx.TextString, KeepDwgHeight ? tx.Height : KmlTextHeight);
                            }
                        }
                    }
                    if (CheckBoxExpMText) {
                        foreach (myMText tx in MTextsArrayList) {
                            if (tx.LayerName == layer1.LayerName) {
                                placemark("placemarkMtext" + i++, tx.LayerName, tx.Color, tx.x, tx.y, tx.z, 0, "root://icons/palette/2/0.png", tx.TextString, KeepDwgHeight ? tx.Height : KmlTextHeight);
                            }
                        }
                    }
                    if (CheckBoxExpPolylines) {
                        foreach (my3dPolyline pl in Lines3dArrayList) {
                            if (pl.LayerName == layer1.LayerName) {
                                path("3dpolyline" + j++, pl.LayerName, pl.Color, pl.Coordinates, 3, 0);
                            }
                        }
                        foreach (mylwPoliline pl in PolylinesArrayList) {
                            if (pl.LayerName == layer1.LayerName) {
                                // A closed lwpolyline repeats its first vertex at the end so the path draws the closing segment.
                                double[] vertices = pl.Coordinates;
                                if (pl.Closed) {
                                    vertices = new double[pl.Coordinates.Length + 2];
                                    pl.Coordinates.CopyTo(vertices, 0);
                                    vertices[vertices.Length - 2] = pl.Coordinates[0];
                                    vertices[vertices.Length - 1] = pl.Coordinates[1];
                                }
                                path("lwpolyline" + j++, pl.LayerName, pl.Color, vertices, 2, pl.Elevation);
                            }
                        }
                    }
                    if (CheckBoxExp3dFaces) {
                        foreach (my3dFace fc in Face3DArrayList) {
                            if (fc.LayerName == layer1.LayerName) {
                                // A 3D face is written as a line path through its corners, not as a filled polygon.
                                path("3dface" + j++, fc.LayerName, fc.Color, new[] { fc.x1, fc.y1, fc.z1, fc.x2, fc.y2, fc.z2, fc.x3, fc.y3, fc.z3, fc.x4, fc.y4, fc.z4 }, 3, 0);
                            }
                        }
                    }
                    if (CheckBoxExpCircles) {
                        foreach (myCircle cr in CirclesArrayList) {
                            if (cr.LayerName == layer1.LayerName) {
                                path("circle" + j++, cr.LayerName, cr.Color, CircleVertices(cr), 3, 0);
                            }
                        }
                    }
                    m_Doc.addFolder(FolderLayer);
                }
                // The document is saved once, after every layer folder has been added.
                m_Doc.save();
            }

            /// <summary>
            /// A circle as 36 points and the first again; the angle runs from the +Y axis towards +X, so centre (0,0)
            /// radius 2 at angle 0 is (0,2).
            /// </summary>
            private static double[] CircleVertices(myCircle circle) {
                List<double> points = new List<double>();
                for (int i = 0; i <= 36; i++) {
                    double angle = 2 * Math.PI / 36 * (i % 36);
                    points.AddRange(new[] { circle.x + circle.Radius * Math.Sin(angle), circle.y + circle.Radius * Math.Cos(angle), circle.z });
                }
                return points.ToArray();
            }

            /// <summary>
            /// The KML colour (aabbggrr) of an entity: an empty colour is its layer's, the seven colour names map to
            /// indexes 1 to 7, any other text must be an index; past 255 gives index 0.
            /// </summary>
            private string GetKMLcolor(string sLayerName, string sColor) {
                string sColorIndex = sColor == "" ? this.findMylayerColor(sLayerName) : sColor;
                int named = Array.IndexOf(new[] { "red", "yellow", "green", "cyan", "blue", "magenta", "white" }, sColorIndex);
                if (sColorIndex == "") {
                    sColorIndex = "7";
                } else if (named >= 0) {
                    sColorIndex = (named + 1).ToString();
                }
                int iColor = Math.Abs(Conversions.ToInteger(sColorIndex));
                if (iColor > 255) {
                    iColor = 0;
                }
                string hexcolors = new ResourceManager("bricscad_2023.Resources", typeof(Class_CadCommands).Assembly).GetString("hexcolors");
                return hexcolors.Split('\r')[iColor];
            }

            /// <summary>The colour of a layer as selectEntitiesToExportToKml read it; "white" for an unknown layer.</summary>
            public string findMylayerColor(string layerName) {
                foreach (mylayer TempLayer in layerList) {
                    if (TempLayer.LayerName == layerName) {
                        return TempLayer.LayerColor;
                    }
                }
                return "white";
            }

            /// <summary>A number with "." as its decimal separator, whatever the culture.</summary>
            private static string PointDecimal(double dValue) {
                return dValue.ToString().Replace(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".");
            }

            /// <summary>The KML file: its name is the save path; two fixed styles, then the folders in the order they were added.</summary>
            [LicenseProvider(typeof(ProductLicenseProvider))]
            public class Document {
                static Document() => LicenseManager.Validate(typeof(Document));
                private string m_name;
                private List<folder> myFolders = new List<folder>();

                public void name(string name) {
                    m_name = name;
                }

                public void addFolder(folder myFolder) {
                    myFolders.Add(myFolder);
                }

                public void save() {
                    StringBuilder w = new StringBuilder();
                    w.AppendLine("<?xml version=\"1.0\" encoding=\"UTF-8\"?>");
                    w.AppendLine("<kml xmlns=\"http://earth.google.com/kml/2.2\">");
                    w.AppendLine("<Document>");
                    w.AppendLine("<name>" + System.Security.SecurityElement.Escape(System.IO.Path.GetFileName(m_name)) + "</name>");
                    w.AppendLine("<!-- styles -->");
                    w.AppendLine("<Style id=\"icon-503-2196F3\"><LabelStyle><color>ffF39621</color><scale>1</scale></LabelStyle><IconStyle><scale>0.8</scale><Icon><href>http://maps.google.com/mapfiles/kml/shapes/ranger_station.png</href></Icon></IconStyle></Style>");
                    w.AppendLine("<Style id=\"line-1DE7FF-4-4444ff\"><LineStyle><color>ffff4444</color><width>4</width></LineStyle></Style>");
                    foreach (folder e in myFolders) {
                        // Inside a folder: placemark styles, path styles, placemarks, paths. Values other than the folder name are not XML-escaped.
                        w.Append("      <Folder>         <name>" + System.Security.SecurityElement.Escape(e.name) + "</name>");
                        foreach (placemarkStyle s in e.placemarkStyles) {
                            w.Append("      <Style id=\"" + s.styleName + "\">         <IconStyle>            <scale>" + PointDecimal(s.iconScale) + "</scale>            <Icon>               <href>" + s.iconPath + "</href>            </Icon>         </IconStyle>         <LabelStyle>            <color>" + s.color + "</color>            <scale>" + PointDecimal(s.textHeight) + "</scale>         </LabelStyle>      </Style>");
                        }
                        foreach (pathStyle s in e.pathStyles) {
                            w.Append("      <Style id=\"" + s.styleName + "\">         <LineStyle>            <color>" + s.color + "</color>            <width>" + PointDecimal(s.lineWidth) + "</width>         </LineStyle>      </Style>");
                        }
                        foreach (Placemark p in e.placemarks) {
                            // KML puts longitude before latitude.
                            w.Append("<Placemark><name>" + p.name + "</name><styleUrl>#" + p.styleName + "</styleUrl><Point><altitudeMode>" + p.altitudeMode + "</altitudeMode><coordinates>" + PointDecimal(p.lng) + "," + PointDecimal(p.lat) + "," + PointDecimal(p.z) + "</coordinates></Point></Placemark>");
                        }
                        foreach (Path p in e.paths) {
                            w.Append("<Placemark><name>" + p.name + "</name><styleUrl>#" + p.styleName + "</styleUrl><LineString><tessellate>" + p.tessellate + "</tessellate><altitudeMode>" + p.altitudeMode + "</altitudeMode><coordinates>");
                            for (int ic = 0; ic < p.coordinates.Count; ic += 3) {
                                w.Append(PointDecimal(p.coordinates[ic]) + "," + PointDecimal(p.coordinates[ic + 1]) + "," + PointDecimal(p.coordinates[ic + 2]) + " ");
                            }
                            w.Append("</coordinates></LineString></Placemark>");
                        }
                        w.Append("      </Folder>");
                    }
                    w.AppendLine("</Document>");
                    w.AppendLine("</kml>");
                    System.IO.File.WriteAllText(m_name, w.ToString(), new UTF8Encoding(false));
                }
            }

            [LicenseProvider(typeof(ProductLicenseProvider))]
            public class folder {
                static folder() => LicenseManager.Validate(typeof(folder));
                public string name = "";
                public readonly List<Placemark> placemarks = new List<Placemark>();
                public readonly List<Path> paths = new List<Path>();
                public readonly List<placemarkStyle> placemarkStyles = new List<placemarkStyle>();
                public readonly List<pathStyle> pathStyles = new List<pathStyle>();

                public void setName(string name) { this.name = name; }
                public void addPlacemark(Placemark myPlacemark) { placemarks.Add(myPlacemark); }
                public void addPath(Path myPath) { paths.Add(myPath); }
                public void addPlacemarkStyle(placemarkStyle myPlacemarkStyle) { placemarkStyles.Add(myPlacemarkStyle); }
                public void addPathStyle(pathStyle myPathStyle) { pathStyles.Add(myPathStyle); }
            }

            [LicenseProvider(typeof(ProductLicenseProvider))]
            public class Placemark { public double lat, lng, z; public string styleName, name, altitudeMode; static Placemark() => LicenseManager.Validate(typeof(Placemark)); }
            [LicenseProvider(typeof(ProductLicenseProvider))]
            public class Path { public string name, tessellate, styleName, altitudeMode; public List<double> coordinates; static Path() => LicenseManager.Validate(typeof(Path)); }
            [LicenseProvider(typeof(ProductLicenseProvider))]
            public class placemarkStyle { public string styleName, color, iconPath; public double iconScale, textHeight; static placemarkStyle() => LicenseManager.Validate(typeof(placemarkStyle)); }
            [LicenseProvider(typeof(ProductLicenseProvider))]
            public class pathStyle { public string styleName, color; public double lineWidth; static pathStyle() => LicenseManager.Validate(typeof(pathStyle)); }
        }
    }
}
