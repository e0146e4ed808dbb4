// The KML export that lorlefen runs after selectEntitiesToExportToKml, as the family's VB connector (023)
// does it: IndexAllEntities sorts the picked entities into the lists by kind and keeps the layers they use,
// FromAutocadEntitiesToKmlEntities writes a KML folder per used layer that is on, with the Greek grid (EGSA87)
// coordinates in WGS84 (gs2wg) and each entity's colour from the KML colour table (023's hexcolors resource).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Resources;
using System.Text;
using ZALDELIX;
using Microsoft.VisualBasic.CompilerServices;

namespace zwcad2023_x64_23_10_2022_08_18
{
	public partial class zwcad2023_x64_23_10_2022_08_18
	{
		public partial class Class_CadCommands_Zwcad
		{
			/// <summary>
			/// Rebuilds the entity lists from the set selectEntitiesToExportToKml filled, then Layers_to_add: the layers
			/// of Layers_my that at least one entity uses, in Layers_my order.
			/// </summary>
			public void IndexAllEntities()
			{
				my_3d_faces.Clear();
				Polylines3d.Clear();
				Circles.Clear();
				Layers_to_add.Clear();
				Lines.Clear();
				lwPolylines.Clear();
				MTexts.Clear();
				Points.Clear();
				Texts.Clear();
				List<string> usedLayers = new List<string>();

				foreach (ZcadEntity ent in Selset_Exportkml_Lines)
				{
					dynamic e = ent;
					string color = e.TrueColor.ColorIndex.ToString();
					switch (ent.ObjectName)
					{
						case "AcDbPolyline":
							lwPolylines.Add(new mylwPoliline { Closed = e.Closed, Coordinates = (double[])e.Coordinates, Elevation = e.Elevation, LayerName = ent.Layer, lineweight = Conversions.ToString(e.Lineweight), Color = color });
							break;
						case "AcDbPoint":
							double[] p = (double[])e.Coordinates;
							Points.Add(new myPoint { x = p[0], y = p[1], z = p[2], Color = color, LayerName = ent.Layer });
							break;
						case "AcDb3dPolyline":
							Polylines3d.Add(new my3dPolyline { Closed = e.Closed, Coordinates = (double[])e.Coordinates, LayerName = ent.Layer, lineweight = Conversions.ToString(e.Lineweight), Color = color });
							break;
						case "AcDbLine":
							double[] s = (double[])e.StartPoint, f = (double[])e.EndPoint;
							Lines.Add(new myLine { x1 = s[0], y1 = s[1], z1 = s[2], x2 = f[0], y2 = f[1], z2 = f[2], LayerName = ent.Layer, Color = color });
							break;
						case "AcDbText":
							double[] t = (double[])e.InsertionPoint;
							Texts.Add(new myText { x = t[0], y = t[1], z = t[2], Height = e.Height, Color = color, LayerName = ent.Layer, TextString = cleanText(e.TextString) });
							break;
						case "AcDbMText":
							double[] m = (double[])e.InsertionPoint;
							MTexts.Add(new myMText { x = m[0], y = m[1], z = m[2], Height = e.Height, Color = color, LayerName = ent.Layer, TextString = cleanText(e.TextString) });
							break;
						case "AcDbCircle":
							double[] c = (double[])e.Center;
							Circles.Add(new myCircle { x = c[0], y = c[1], z = c[2], Radius = e.Radius, Color = color, LayerName = ent.Layer, lineweight = Conversions.ToString(e.Lineweight) });
							break;
						case "AcDb3dFace":
							double[] v = (double[])e.Coordinates;
							my_3d_faces.Add(new my3dFace { x1 = v[0], y1 = v[1], z1 = v[2], x2 = v[3], y2 = v[4], z2 = v[5], x3 = v[6], y3 = v[7], z3 = v[8], x4 = v[9], y4 = v[10], z4 = v[11], Color = color, LayerName = ent.Layer, lineweight = Conversions.ToString(e.Lineweight) });
							break;
						case "AcDbBlockReference":
							IndexLeoBlock(e);
							break;
					}
				}

				foreach (mylwPoliline x in lwPolylines) usedLayers.Add(x.LayerName);
				foreach (myPoint x in Points) usedLayers.Add(x.LayerName);
				foreach (my3dPolyline x in Polylines3d) usedLayers.Add(x.LayerName);
				foreach (myLine x in Lines) usedLayers.Add(x.LayerName);
				foreach (myText x in Texts) usedLayers.Add(x.LayerName);
				foreach (myMText x in MTexts) usedLayers.Add(x.LayerName);
				foreach (myCircle x in Circles) usedLayers.Add(x.LayerName);
				foreach (my3dFace x in my_3d_faces) usedLayers.Add(x.LayerName);
				foreach (mylayer layer in Layers_my)
				{
					if (usedLayers.Contains(layer.LayerName) && !Layers_to_add.Contains(layer))
						Layers_to_add.Add(layer);
				}
			}

			/// <summary>
			/// A block carrying any of the tags Object, ObjName, ObjCategory becomes a point and a text per tag it carries, all on
			/// LEOBLOCKS_ENTITIES, coloured as the four LEOBLOCKS layers are (fixed colours when one is missing).
			/// </summary>
			private void IndexLeoBlock(dynamic block)
			{
				dynamic attribute1 = null, attribute2 = null, attribute3 = null;
				bool found = false;
				foreach (dynamic attrRef in (object[])block.GetAttributes())
				{
					// If a block carries the same tag twice, the last one read wins.
					if (attrRef.TagString == "Object") { attribute1 = attrRef; found = true; }
					else if (attrRef.TagString == "ObjName") { attribute2 = attrRef; found = true; }
					else if (attrRef.TagString == "ObjCategory") { attribute3 = attrRef; found = true; }
				}
				if (!found)
					return;
				string[] colors;
				try
				{
					colors = new string[4];
					string[] names = { "LEOBLOCKS_ENTITIES", "LEOBLOCKS_OBJECT", "LEOBLOCKS_OBJNAME", "LEOBLOCKS_OBJCATEGORY" };
					for (int i = 0; i < 4; i++)
						colors[i] = ZcadApp.ActiveDocument.Layers.Item(names[i]).TrueColor.ColorIndex.ToString();
				}
				catch (Exception ex)
				{
					colors = new[] { "7", "4", "5", "3" };
				}
				double[] pInsPt = (double[])block.InsertionPoint;
				Points.Add(new myPoint { x = pInsPt[0], y = pInsPt[1], z = pInsPt[2], Color = colors[0], LayerName = "LEOBLOCKS_ENTITIES" });
				dynamic[] attributes = { attribute1, attribute2, attribute3 };
				for (int i = 0; i < 3; i++)
				{
					if (attributes[i] == null)
						continue;
					double[] ptxt = (double[])attributes[i].InsertionPoint;
					Texts.Add(new myText { x = ptxt[0], y = ptxt[1], z = ptxt[2], Height = attributes[i].Height, Color = colors[i + 1], LayerName = "LEOBLOCKS_ENTITIES", TextString = cleanText(attributes[i].TextString) });
				}
			}

			/// <summary>Keeps letters, digits, spaces and = ( ) . , and drops everything else, line breaks included.</summary>
			private static string cleanText(string k)
			{
				StringBuilder keys = new StringBuilder();
				foreach (char c in k)
				{
					if (char.IsLetterOrDigit(c) || c == ' ' || c == '=' || c == '(' || c == ')' || c == '.' || c == ',')
						keys.Append(c);
				}
				return keys.ToString();
			}

			/// <summary>
			/// One KML folder per used layer that is on and not frozen, with the checked kinds in a fixed order (points,
			/// lines, texts, MTexts, polylines, 3D faces, circles); each entity gets a style of its own. The file is
			/// written once at the end, also when no layer qualifies.
			/// </summary>
			public void FromAutocadEntitiesToKmlEntities(int TessellateLine, double LineWidth, string AltitudeMode, string KmlIconPath, double IconSize, bool CheckBoxExpPoints, bool CheckBoxExpLines, bool CheckBoxExpText, bool CheckBoxExpMText, bool CheckBoxExpPolylines, bool CheckBoxExp3dFaces, bool CheckBoxExpCircles, bool KeepDwgHeight, string KmlFileSavePath, double KmlTextHeight = 1.0)
			{
				gs2wg.Class1 myGreekGrid = new gs2wg.Class1();
				// counters for unique style ids: points with texts (and MTexts), and paths ("Path" before the number)
				int TextStyleId = 1, PolylineStyleID = 1;
				Document myKmlDoc = new Document();
				myKmlDoc.name(KmlFileSavePath);

				foreach (mylayer tmpLayer in Layers_to_add)
				{
					if (!tmpLayer.LayerOn || tmpLayer.layerFreeze)
						continue;
					folder myKmlFolder = new folder();
					myKmlFolder.setName(tmpLayer.LayerName);
					// a placemark with its style: a point's icon, or a text shown through its name (icon scale 0)
					Action<string, string, double, double, double, double, string, string, double> placemark = (layer, color, x, y, z, iconScale, iconPath, name, textHeight) =>
					{
						string styleId = (TextStyleId++).ToString();
						myKmlFolder.addPlacemarkStyle(new placemarkStyle { styleName = styleId, color = rgbKMLcolor(layer, color), iconScale = iconScale, iconPath = iconPath, textHeight = textHeight });
						myKmlFolder.addPlacemark(new Placemark { lat = myGreekGrid.latwgs(x, y), lng = myGreekGrid.lonwgs(x, y), z = z, styleName = styleId, altitudeMode = AltitudeMode, name = name });
					};
					// a path with its style through x,y,z triples, or x,y pairs at one elevation
					Action<string, string, double[], int, double> path = (layer, color, vertices, step, elevation) =>
					{
						string styleId = "Path" + (PolylineStyleID++).ToString();
						myKmlFolder.addPathStyle(new pathStyle { styleName = styleId, color = rgbKMLcolor(layer, color), lineWidth = LineWidth });
						List<double> pathCoordinates = new List<double>();
						for (int i = 0; i + step - 1 < vertices.Length; i += step)
						{
							pathCoordinates.Add(myGreekGrid.lonwgs(vertices[i], vertices[i + 1]));
							pathCoordinates.Add(myGreekGrid.latwgs(vertices[i], vertices[i + 1]));
							pathCoordinates.Add(step == 3 ? vertices[i + 2] : elevation);
						}
						myKmlFolder.addPath(new Path { coordinates = pathCoordinates, tessellate = TessellateLine.ToString(), styleName = styleId, altitudeMode = AltitudeMode });
					};

					if (CheckBoxExpPoints)
						foreach (myPoint pt in Points)
							if (pt.LayerName == tmpLayer.LayerName)
								placemark(pt.LayerName, pt.Color, pt.x, pt.y, pt.z, IconSize, KmlIconPath, null, 0);
					if (CheckBoxExpLines)
						foreach (myLine ln in Lines)
							if (ln.LayerName == tmpLayer.LayerName)
								path(ln.LayerName, ln.Color, new[] { ln.x1, ln.y1, ln.z1, ln.x2, ln.y2, ln.z2 }, 3, 0);
					if (CheckBoxExpText)
						foreach (myText tx in Texts)
							if (tx.LayerName == tmpLayer.LayerName)
								placemark(tx.LayerName, tx.Color, tx.x, tx.y, tx.z, 0, "kmlUtils/PointPicPath.png", tx.TextString, KeepDwgHeight ? tx.Height : KmlTextHeight);
					if (CheckBoxExpMText)
						foreach (myMText tx in MTexts)
							if (tx.LayerName == tmpLayer.LayerName)
								placemark(tx.LayerName, tx.Color, tx.x, tx.y, tx.z, 0, "kmlUtils/PointPicPath.png", tx.TextString, KeepDwgHeight ? tx.Height : KmlTextHeight);
					if (CheckBoxExpPolylines)
					{
						foreach (my3dPolyline pl in Polylines3d)
							if (pl.LayerName == tmpLayer.LayerName)
								path(pl.LayerName, pl.Color, pl.Coordinates, 3, 0);
						// A closed polyline gets its first vertex again at the end, as a KML path is drawn open.
						foreach (mylwPoliline pl in lwPolylines)
							if (pl.LayerName == tmpLayer.LayerName)
								path(pl.LayerName, pl.Color, pl.Closed ? Concat(pl.Coordinates, pl.Coordinates[0], pl.Coordinates[1]) : pl.Coordinates, 2, pl.Elevation);
					}
					if (CheckBoxExp3dFaces)
						foreach (my3dFace fc in my_3d_faces)
							if (fc.LayerName == tmpLayer.LayerName)
								path(fc.LayerName, fc.Color, new[] { fc.x1, fc.y1, fc.z1, fc.x2, fc.y2, fc.z2, fc.x3, fc.y3, fc.z3, fc.x4, fc.y4, fc.z4 }, 3, 0);
					if (CheckBoxExpCircles)
						foreach (myCircle cr in Circles)
							if (cr.LayerName == tmpLayer.LayerName)
								path(cr.LayerName, cr.Color, CircleVertices(cr), 3, 0);
					myKmlDoc.addFolder(myKmlFolder);
				}
				myKmlDoc.save();
			}

			private static double[] Concat(double[] a, params double[] b)
			{
				double[] r = new double[a.Length + b.Length];
				a.CopyTo(r, 0);
				b.CopyTo(r, a.Length);
				return r;
			}

			/// <summary>
			/// A circle as 36 points and the first again; the angle runs from the +Y axis towards +X, so (0,0) radius
			/// 10 at 90 degrees is (10,0).
			/// </summary>
			private static double[] CircleVertices(myCircle c)
			{
				List<double> CalculatedCoor = new List<double>();
				for (int i = 0; i <= 36; i++)
				{
					double angle = Math.PI * 2 / 36 * (i % 36);
					CalculatedCoor.AddRange(new[] { c.x + c.Radius * Math.Sin(angle), c.y + c.Radius * Math.Cos(angle), c.z });
				}
				return CalculatedCoor.ToArray();
			}

			/// <summary>
			/// The KML colour (aabbggrr) of an entity: its colour index, or its layer's when it is ByLayer; a colour
			/// index past 255, or one that is no number, gives index 0.
			/// </summary>
			private string rgbKMLcolor(string LayerName, string Color)
			{
				string myColor = Color;
				if (Color == "ByLayer")
				{
					myColor = findMylayerColor(LayerName);
					if (myColor == "ByLayer")
						myColor = "7";
				}
				else if (Color == "ByBlock")
					myColor = "7";
				int named = Array.IndexOf(new[] { "red", "yellow", "green", "cyan", "blue", "magenta", "white" }, myColor);
				if (named >= 0)
					myColor = (named + 1).ToString();
				int ColorIndex;
				try
				{
					ColorIndex = Math.Abs(Conversions.ToInteger(myColor));
				}
				catch (Exception ex)
				{
					ColorIndex = 0;
				}
				if (ColorIndex > 255)
					ColorIndex = 0;
				string hexcolors = new ResourceManager("zwcad2023_x64_23_10_2022_08_18.Resources", typeof(Class_CadCommands_Zwcad).Assembly).GetString("hexcolors");
				return hexcolors.Split('\r')[ColorIndex];
			}

			/// <summary>The colour of a layer as selectEntitiesToExportToKml read it; "WhiteSmoke" for an unknown layer.</summary>
			private string findMylayerColor(string layerName)
			{
				foreach (mylayer tmpLay in Layers_my)
				{
					if (tmpLay.LayerName == layerName)
						return tmpLay.LayerColor;
				}
				return "WhiteSmoke";
			}

			/// <summary>A number with "." as its decimal separator, whatever the culture.</summary>
			private static string GetNumberDecimalSeparator(double value)
			{
				string currentSeparator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
				return currentSeparator == "." ? value.ToString() : value.ToString().Replace(currentSeparator, ".");
			}

			/// <summary>The KML file: its name is the save path; the folders are written in the order they were added.</summary>
			public class Document
			{
				private string KoordinatensystemName;
				private List<folder> myFolders = new List<folder>();

				public void name(string name)
				{
					KoordinatensystemName = name;
				}

				public void addFolder(folder myFolder)
				{
					myFolders.Add(myFolder);
				}

				public void save()
				{
					StringBuilder datei = new StringBuilder();
					datei.AppendLine("<?xml version=\"1.0\" encoding=\"UTF-8\"?>");
					datei.AppendLine("<kml xmlns=\"http://www.opengis.net/kml/2.2\">");
					datei.AppendLine("<Document>");
					datei.AppendLine("<name>" + System.Security.SecurityElement.Escape(System.IO.Path.GetFileName(KoordinatensystemName)) + "</name>");
					datei.AppendLine("<open>1</open>");
					datei.AppendLine("<description>Created with ZwCAD, www.cad-export.example</description>");
					// The initial view is fixed and does not depend on the exported data.
					datei.AppendLine("<LookAt><longitude>10.5</longitude><latitude>51.3</latitude><altitude>0</altitude><heading>0</heading><tilt>0</tilt><range>700000</range><altitudeMode>absolute</altitudeMode></LookAt>");
					foreach (folder e in myFolders)
					{
						// Inside a folder: placemark styles, path styles, placemarks, paths. Values are not XML-escaped.
						datei.Append("<Folder><name>" + e.name + "</name>");
						foreach (placemarkStyle s in e.placemarkStyles)
							datei.Append("<Style id=\"" + s.styleName + "\"><IconStyle><scale>" + GetNumberDecimalSeparator(s.iconScale) + "</scale><Icon><href>" + s.iconPath + "</href></Icon></IconStyle><LabelStyle><color>" + s.color + "</color><scale>" + GetNumberDecimalSeparator(s.textHeight) + "</scale></LabelStyle></Style>");
						foreach (pathStyle s in e.pathStyles)
							datei.Append("<Style id=\"" + s.styleName + "\"><LineStyle><color>" + s.color + "</color><width>" + GetNumberDecimalSeparator(s.lineWidth) + "</width></LineStyle></Style>");
						foreach (Placemark p in e.placemarks)
						{
							datei.Append("<Placemark><name>" + p.name + "</name><styleUrl>#" + p.styleName + "</styleUrl><Point><altitudeMode>" + p.altitudeMode + "</altitudeMode>");
							// KML puts longitude before latitude.
							datei.Append("<coordinates>" + GetNumberDecimalSeparator(p.lng) + "," + GetNumberDecimalSeparator(p.lat) + "," + GetNumberDecimalSeparator(p.z) + "</coordinates></Point></Placemark>");
						}
						foreach (Path p in e.paths)
						{
							datei.Append("<Placemark><name>" + p.name + "</name><styleUrl>#" + p.styleName + "</styleUrl><LineString><tessellate>" + p.tessellate + "</tessellate><altitudeMode>" + p.altitudeMode + "</altitudeMode><coordinates>");
							for (int i = 0; i < p.coordinates.Count; i += 3)
								datei.Append(GetNumberDecimalSeparator(p.coordinates[i]) + "," + GetNumberDecimalSeparator(p.coordinates[i + 1]) + "," + GetNumberDecimalSeparator(p.coordinates[i + 2]) + " ");
							datei.Append("</coordinates></LineString></Placemark>");
						}
						datei.Append("</Folder>");
					}
					datei.AppendLine("</Document>");
					datei.AppendLine("</kml>");
					System.IO.File.WriteAllText(KoordinatensystemName, datei.ToString(), new UTF8Encoding(false));
				}
			}

			public class folder
			{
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

			public class Placemark { public double lat, lng, z; public string styleName, name, altitudeMode; }
			public class Path { public string name, tessellate, styleName, altitudeMode; public List<double> coordinates; }
			public class placemarkStyle { public string styleName, color, iconPath; public double iconScale, textHeight; }
			public class pathStyle { public string styleName, color; public double lineWidth; }
		}
	}
}
