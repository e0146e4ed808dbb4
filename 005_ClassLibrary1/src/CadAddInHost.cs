/*
 * Wraps a running CAD application's COM automation object so that callers can manage layers, add
 * entities to model space and run interactive picks for points, corners, angles and entities.
 * connect2Cad must succeed first, because it fills the application field that every other member
 * reaches through application.ActiveDocument. Creation methods add an entity to ModelSpace and
 * then refresh either that entity or the whole application. Pick methods block on the document's
 * utility object and return raw coordinate arrays, ref results or formatted coordinate strings.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Collections.Generic;
using StringResources = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk;

namespace ClassLibrary1
{
	public partial class CadAddInHost
	{
		public CadAddInHost()
		{
		}

		public partial class Class_CadCommands_Zwcad
		{
			/// <summary>
			/// Set only by connect2Cad, so that call must succeed before any other member of this
			/// class is used.
			/// </summary>
			private ZALDELIX.ZcadApplication application;

			private ZALDELIX.ZcadSelectionSet selectionSet;

			private object textResourceFirst;

			private object textResourceSecond;

			private string textResourceThird;

			private string textResourceFourth;

			private List<mylayer> layerList;

			private List<mylayer> layerBackupList;

			private List<mylwPoliline> polylineList;

			private List<myPoint> pointList;

			private List<my3dPolyline> polyline3DList;

			private List<myLine> lineList;

			private List<myText> textList;

			private List<myMText> mTextList;

			private List<myCircle> circleList;

			private List<my3dFace> faceList;

			private ZALDELIX.ZcadSelectionSet activeSelection;

			/// <summary>
			/// Fills the four text fields from the resource table by index and gives each entity
			/// list an empty instance, so none of them is null after construction.
			/// </summary>
			public Class_CadCommands_Zwcad()
			{
				textResourceFirst = StringResources.ekyHrWWdEQ(0);
				textResourceSecond = StringResources.ekyHrWWdEQ(18);
				textResourceThird = StringResources.ekyHrWWdEQ(36);
				textResourceFourth = StringResources.ekyHrWWdEQ(54);
				layerList = new List<mylayer>();
				layerBackupList = new List<mylayer>();
				polylineList = new List<mylwPoliline>();
				pointList = new List<myPoint>();
				polyline3DList = new List<my3dPolyline>();
				lineList = new List<myLine>();
				textList = new List<myText>();
				mTextList = new List<myMText>();
				circleList = new List<myCircle>();
				faceList = new List<my3dFace>();
			}

			/// <summary>
			/// Attaches to an already running instance rather than starting one, since GetObject is
			/// called with a null path and only a class name; returns false if that bind or setting
			/// Visible fails.
			/// </summary>
			public bool connect2Cad()
			{
				try
				{
					application = (ZALDELIX.ZcadApplication)Interaction.GetObject(null, StringResources.ekyHrWWdEQ(72));
					application.Visible = true;
				}
				catch (Exception ex)
				{
					// SetProjectError followed at once by ClearProjectError records and then
					// clears the VB Err state, so the exception is dropped and only the false
					// result reports the failure.
					ProjectData.SetProjectError(ex);
					ProjectData.ClearProjectError();
					return false;
				}
				// Bringing the window to the front is best effort: a failure here is cleared and
				// the method still returns true, and the 500 ms pause runs only when activation
				// succeeded.
				try
				{
					Interaction.AppActivate(StringResources.ekyHrWWdEQ(110));
					System.Threading.Thread.Sleep(500);
				}
				catch (Exception ex3)
				{
					ProjectData.SetProjectError(ex3);
					ProjectData.ClearProjectError();
				}
				return true;
			}

			/// <summary>
			/// Adds the layer without making it current or setting any property on it, then
			/// refreshes the whole application.
			/// </summary>
			public void LayerAdd(string layerName)
			{
				dynamic val = application.ActiveDocument.Layers.Add(layerName);
				Update();
			}

			/// <summary>
			/// A layer is created only when RGB_color is not empty, and takes that "r,g,b" colour.
			/// CadVersion and AC_color are not read. Only a lineweight of 30 maps to a fixed weight. Any other nonzero value gives
			/// the document default lineweight, and 0 leaves the layer as it is.
			/// </summary>
			public void LayerAddWithColorAndLineWeight(string layerName, string CadVersion, string RGB_color = "", string AC_color = "", int Lineweight = 0)
			{
				if (Operators.CompareString(RGB_color, "", false) != 0)
				{
					dynamic val = application.ActiveDocument.Layers.Add(layerName);
					// The colour string must hold at least three comma-separated integers;
					// "255,0,0" gives rgb = {"255","0","0"} and SetRGB(255,0,0), while fewer parts
					// throw IndexOutOfRangeException and non-numeric parts fail in
					// Conversions.ToInteger.
					string[] rgb = RGB_color.Split(',');
					// The colour object read from TrueColor is changed and then assigned back, so
					// the new RGB reaches the layer through the property setter.
					dynamic layerColor = val.TrueColor;
					layerColor.SetRGB(Conversions.ToInteger(rgb[0]), Conversions.ToInteger(rgb[1]), Conversions.ToInteger(rgb[2]));
					val.TrueColor = layerColor;
					if (Lineweight != 0)
					{
						switch (Lineweight)
						{
						case 30:
							val.Lineweight = ZALDELIX.ZCAD_LWEIGHT.zcLnWt030;
							break;
						default:
							val.Lineweight = ZALDELIX.ZCAD_LWEIGHT.zcLnWtByLwDefault;
							break;
						}
					}
				}
				// Runs even when RGB_color is empty and no layer was created.
				Update();
			}

			public void LayerActive(string layerName)
			{
				// Makes an existing layer current by looking it up by name in the active
				// document's Layers collection.
				application.ActiveDocument.ActiveLayer = application.ActiveDocument.Layers.Item(layerName);
			}

			public List<string> GetListOfAllLayersName()
			{
				List<string> list = new List<string>();
				ZALDELIX.ZcadLayers layers = application.ActiveDocument.Layers;
				// Indexes the COM collection from 0 to Count - 1; with no layers num is -1, the
				// loop body never runs and the result is an empty list.
				int num = checked(layers.Count - 1);
				for (int i = 0; i <= num; i = checked(i + 1))
				{
					ZALDELIX.ZcadLayer item = layers.Item(i);
					list.Add(item.Name.ToString());
				}
				return list;
			}

			public string GetActiveLayerName()
			{
				dynamic activeLayer = application.ActiveDocument.ActiveLayer;
				return Conversions.ToString(activeLayer.Name);
			}

			public bool IsLayerOn(string LayerName)
			{
				return application.ActiveDocument.Layers.Item(LayerName).LayerOn;
			}

			public void layerOnOff(string LayerName, bool OnOff)
			{
				// Refreshes the application after switching so that the visibility change is drawn
				// at once.
				application.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff;
				Update();
			}

			public bool LayerExists(string LayerName)
			{
				foreach (ZALDELIX.ZcadLayer layer in application.ActiveDocument.Layers)
				{
					// CompareString with false is a binary, case-sensitive comparison, so a search
					// for "Walls" does not match a layer named "walls".
					if (Operators.CompareString(layer.Name, LayerName, false) == 0)
					{
						return true;
					}
				}
				return false;
			}

			public double[] GetPoint(string myPromt)
			{
				double[] result = new double[3];
				// Missing.Value passes the optional base point as omitted, and the returned
				// variant is cast to a double array holding the picked coordinates.
				result = (double[])((ZALDELIX.IZcadUtility)application.ActiveDocument.Utility).GetPoint(System.Reflection.Missing.Value, myPromt);
				return result;
			}

			public double[] GetPoint2(string myPromt, double[] StartPoint)
			{
				double[] result = new double[3];
				// StartPoint is passed as the base point of the pick, and Prompt is then called
				// with an empty string before returning, which GetPoint does not do.
				result = (double[])((ZALDELIX.IZcadUtility)application.ActiveDocument.Utility).GetPoint(StartPoint, myPromt);
				Prompt("");
				return result;
			}

			/// <summary>
			/// Results come back through the ref parameters: returnedMessage is "error" when the
			/// pick fails and "image" when a raster image was picked; for any other entity nothing
			/// is assigned, so the caller keeps the values it passed in.
			/// </summary>
			public void getImageProperties(ref double[] minPoint, ref double[] maxPoint, ref double[] InsertionPoint, ref double imageWidth, ref double imageHeight, ref string imagePath, ref double imageScale, ref string returnedMessage, string myPrompt)
			{
				ZALDELIX.ZcadEntity entity;
				try
				{
					ZALDELIX.ZcadUtility utility = application.ActiveDocument.Utility;
					object picked;
					object pickedPoint;
					((ZALDELIX.IZcadUtility)utility).GetEntity(out picked, out pickedPoint, myPrompt);
					entity = (ZALDELIX.ZcadEntity)picked;
				}
				catch (Exception ex)
				{
					ProjectData.SetProjectError(ex);
					returnedMessage = "error";
					ProjectData.ClearProjectError();
					return;
				}
				try
				{
					// ObjectName is matched case-sensitively against "AcDbRasterImage", and only
					// then is the entity cast and read.
					if (Operators.CompareString(entity.ObjectName, "AcDbRasterImage", false) == 0)
					{
						returnedMessage = "image";
						ZALDELIX.ZcadRasterImage image = (ZALDELIX.ZcadRasterImage)entity;
						imageWidth = image.Width;
						imageHeight = image.Height;
						imagePath = image.ImageFile;
						imageScale = image.ScaleFactor;
						InsertionPoint = (double[])image.Origin;
						object lowerLeft;
						object upperRight;
						// GetBoundingBox fills lowerLeft and upperRight, which become minPoint and
						// maxPoint in that order.
						image.GetBoundingBox(out lowerLeft, out upperRight);
						maxPoint = (double[])upperRight;
						minPoint = (double[])lowerLeft;
					}
				}
				catch (Exception ex3)
				{
					ProjectData.SetProjectError(ex3);
					// When reading fails after "image" was set, returnedMessage is overwritten
					// with "error", but ref values assigned before the failure keep their new
					// contents.
					returnedMessage = "error";
					ProjectData.ClearProjectError();
				}
			}

			public double[] GetCorner(double[] FirstPoint, string myPromt)
			{
				double[] result = new double[3];
				// FirstPoint anchors the corner pick; as in GetPoint2, Prompt is called with an
				// empty string before the result is returned.
				result = (double[])((ZALDELIX.IZcadUtility)application.ActiveDocument.Utility).GetCorner(FirstPoint, myPromt);
				Prompt("");
				return result;
			}

			/// <summary>
			/// Creates single-line text at inpoint and then applies an alignment chosen by exact,
			/// case-sensitive string match; "default" and any unrecognised string leave the text as
			/// created. Each named case also sets TextAlignmentPoint to inpoint, so the text stays
			/// anchored at the given point under its new justification.
			/// </summary>
			public void AddText(string TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0.0, double[] RotateBasePoint = null, double RotateAngle = 0.0)
			{
				dynamic val = application.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight);
				if (Operators.CompareString(alignment, "default", false) == 0)
				{
				}
				else if (Operators.CompareString(alignment, "mid-bot", false) == 0)
				{
					val.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter;
					val.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "middle", false) == 0)
				{
					val.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentMiddle;
					val.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle;
					val.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "v_c_right", false) == 0)
				{
					val.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentRight;
					val.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle;
					val.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "v_m_left", false) == 0)
				{
					// This branch sets Alignment rather than HorizontalAlignment before setting
					// the vertical alignment.
					val.Alignment = ZALDELIX.ZcAlignment.zcAlignmentLeft;
					val.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle;
					val.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "right", false) == 0)
				{
					val.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentRight;
					val.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "center", false) == 0)
				{
					val.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter;
					val.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "mr_v_center", false) == 0)
				{
					val.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentRight;
					val.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle;
					val.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "mid-top", false) == 0)
				{
					val.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter;
					val.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentTop;
					val.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "m-left", false) == 0)
				{
					val.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentLeft;
					val.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle;
					val.TextAlignmentPoint = inpoint;
				}
				// rotation sets the text's own angle, while a nonzero RotateAngle also turns the
				// entity about RotateBasePoint, so the two can combine; RotateBasePoint is read
				// only when RotateAngle is nonzero.
				if (rotation != 0.0)
				{
					val.Rotation = rotation;
				}
				if (RotateAngle != 0.0)
				{
					val.Rotate(RotateBasePoint, RotateAngle);
				}
				val.Update();
			}

			public void AddMtext(double[] InsertionPoint, double TextWidth, string TextString, double TextHeight)
			{
				// TextWidth is given at creation, and the height is set afterwards because this
				// creation call takes only the point, the width and the string.
				dynamic val = application.ActiveDocument.ModelSpace.AddMText(InsertionPoint, TextWidth, TextString);
				val.Height = TextHeight;
				val.Update();
			}

			public void AddPoint(double[] InsertionPoint)
			{
				dynamic val = application.ActiveDocument.ModelSpace.AddPoint(InsertionPoint);
				myCadUpdate();
			}

			public void AddLine(double[] StartPoint, double[] EndPoint)
			{
				dynamic val = application.ActiveDocument.ModelSpace.AddLine(StartPoint, EndPoint);
				val.Update();
			}

			public void AddCircle(double[] simio_isagogis_kuklou, double aktina)
			{
				dynamic val = application.ActiveDocument.ModelSpace.AddCircle(simio_isagogis_kuklou, aktina);
				val.Update();
			}

			public void AddLightWeightPolyline(double[] PinakasSyntetagmenon, bool closed = false, double elevation = 0.0, bool zoomToLine = false)
			{
				// PinakasSyntetagmenon is a flat array of x,y pairs; for example {0,0, 10,0, 10,5}
				// gives three vertices.
				ZALDELIX.ZcadLWPolyline val = application.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon);
				val.Closed = closed;
				val.Elevation = elevation;
				val.Update();
				// The bounding box is read after Closed and Elevation are set and the entity is
				// updated, and the view is then zoomed to it.
				if (zoomToLine)
				{
					object minPoint;
					object maxPoint;
					val.GetBoundingBox(out minPoint, out maxPoint);
					application.ZoomWindow((double[])minPoint, (double[])maxPoint);
				}
			}

			/// <summary>
			/// Creates the polyline the same way as AddLightWeightPolyline but leaves it open and
			/// uses Elevation to carry the contour height.
			/// </summary>
			public void AddContourLine(double[] PinakasSyntetagmenon, double Elevation)
			{
				dynamic val = application.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon);
				val.Elevation = Elevation;
				myCadUpdate();
			}

			public void Add3DFace(double[] p1, double[] p2, double[] p3, double[] p4)
			{
				dynamic val = application.ActiveDocument.ModelSpace.Add3DFace(p1, p2, p3, p4);
				myCadUpdate();
			}

			public void myAppActivate()
			{
				Interaction.AppActivate("");
			}

			public void zoomWindow(double[] p1, double[] p2)
			{
				application.ZoomWindow(p1, p2);
			}

			public void Update()
			{
				application.Update();
			}

			/// <summary>
			/// Asks the user to pick an entity and returns its vertices as "x , y" strings rounded
			/// to 3 decimals, setting LineLength through ref. Only lightweight polylines and lines
			/// are handled; any other entity gets a prompt message and an empty list, and
			/// LineLength is left unchanged.
			/// </summary>
			public List<string> GetLineCoordinates([System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue(0d)] ref double LineLength)
			{
				List<string> result = new List<string>();
				ZALDELIX.ZcadUtility utility = application.ActiveDocument.Utility;
				object picked;
				object pickedPoint;
				((ZALDELIX.IZcadUtility)utility).GetEntity(out picked, out pickedPoint, "please seleview_change_statuscsc a line ");
				ZALDELIX.ZcadEntity entity = (ZALDELIX.ZcadEntity)picked;
				if (Operators.CompareString(entity.ObjectName, "AcDbPolyline", false) == 0)
				{
					ZALDELIX.ZcadLWPolyline polyline = (ZALDELIX.ZcadLWPolyline)entity;
					double[] coordinates = (double[])polyline.Coordinates;
					int upper = Information.UBound(coordinates, 1);
					// Coordinates holds x,y pairs, so i steps by 2; for example {1.23456, 2, 5,
					// 6.7891} gives "1.235 , 2" and "5 , 6.789".
					for (int i = 0; i <= upper; i = checked(i + 2))
					{
						string item = Conversions.ToString(Math.Round(coordinates[i], 3)) + " , " + Conversions.ToString(Math.Round(coordinates[checked(i + 1)], 3));
						result.Add(item);
					}
					LineLength = polyline.Length;
				}
				else if (Operators.CompareString(entity.ObjectName, "AcDbLine", false) == 0)
				{
					ZALDELIX.ZcadLine line = (ZALDELIX.ZcadLine)entity;
					double[] startPoint = (double[])line.StartPoint;
					double[] endPoint = (double[])line.EndPoint;
					// A line always yields exactly two strings, start point then end point, and
					// the z values are dropped.
					result.Add(Conversions.ToString(Math.Round(startPoint[0], 3)) + " , " + Conversions.ToString(Math.Round(startPoint[1], 3)));
					result.Add(Conversions.ToString(Math.Round(endPoint[0], 3)) + " , " + Conversions.ToString(Math.Round(endPoint[1], 3)));
					LineLength = line.Length;
				}
				else
				{
					application.ActiveDocument.Utility.Prompt("If you see this message an internal error has occured.");
				}
				return result;
			}

			/// <summary>
			/// Uses the same pick and formatting as GetLineCoordinates but reports no length, and a
			/// closed polyline gets its first vertex appended again, so a closed four-vertex
			/// rectangle yields five strings with the last equal to the first.
			/// </summary>
			public List<string> GetLineCoordinates2()
			{
				List<string> result = new List<string>();
				ZALDELIX.ZcadUtility utility = application.ActiveDocument.Utility;
				object picked;
				object pickedPoint;
				((ZALDELIX.IZcadUtility)utility).GetEntity(out picked, out pickedPoint, "please select a rectangle");
				ZALDELIX.ZcadEntity entity = (ZALDELIX.ZcadEntity)picked;
				if (Operators.CompareString(entity.ObjectName, "AcDbPolyline", false) == 0)
				{
					ZALDELIX.ZcadLWPolyline polyline = (ZALDELIX.ZcadLWPolyline)entity;
					double[] coordinates = (double[])polyline.Coordinates;
					int upper = Information.UBound(coordinates, 1);
					for (int i = 0; i <= upper; i = checked(i + 2))
					{
						string item = Conversions.ToString(Math.Round(coordinates[i], 3)) + " , " + Conversions.ToString(Math.Round(coordinates[checked(i + 1)], 3));
						result.Add(item);
					}
					if (polyline.Closed)
					{
						result.Add(Conversions.ToString(Math.Round(coordinates[0], 3)) + " , " + Conversions.ToString(Math.Round(coordinates[1], 3)));
					}
				}
				else if (Operators.CompareString(entity.ObjectName, "AcDbLine", false) == 0)
				{
					ZALDELIX.ZcadLine line = (ZALDELIX.ZcadLine)entity;
					double[] startPoint = (double[])line.StartPoint;
					double[] endPoint = (double[])line.EndPoint;
					result.Add(Conversions.ToString(Math.Round(startPoint[0], 3)) + " , " + Conversions.ToString(Math.Round(startPoint[1], 3)));
					result.Add(Conversions.ToString(Math.Round(endPoint[0], 3)) + " , " + Conversions.ToString(Math.Round(endPoint[1], 3)));
				}
				else
				{
					application.ActiveDocument.Utility.Prompt("If you see this message an internal error has occured.");
				}
				return result;
			}

			public double GetAngle(string myPromt)
			{
				// Missing.Value leaves out the base point, so the angle comes from the user's
				// input alone; the double returned by the utility is passed straight through.
				return ((ZALDELIX.IZcadUtility)application.ActiveDocument.Utility).GetAngle(System.Reflection.Missing.Value, myPromt);
			}

			public double GetAngle2(string myPromt, double[] strpoint2)
			{
				// strpoint2 is used as the base point of the angle pick.
				return ((ZALDELIX.IZcadUtility)application.ActiveDocument.Utility).GetAngle(strpoint2, myPromt);
			}
		}
	}
}
