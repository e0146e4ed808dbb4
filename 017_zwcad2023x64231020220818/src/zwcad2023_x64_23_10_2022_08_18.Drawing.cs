// The members that lorlefen calls on this connector (cadCommands) and that neither half of it declares, written as
// the family's VB connector (023, ZwCad 2025) writes them, against the ZWCAD type library (stubs/ZALDELIX). The
// system variables, the zoom members and DeleteLorlefenLispFile5 are called by lorlefen on every connector.
using System;
using System.Collections.Generic;
using ZALDELIX;
using Microsoft.VisualBasic.CompilerServices;

namespace zwcad2023_x64_23_10_2022_08_18
{
	public partial class zwcad2023_x64_23_10_2022_08_18
	{
		public partial class Class_CadCommands_Zwcad
		{
			public void LayerAdd(string layerName)
			{
				ZcadApp.ActiveDocument.Layers.Add(layerName);
				myCadUpdate();
			}

			public void LayerActive(string layerName)
			{
				ZcadApp.ActiveDocument.ActiveLayer = ZcadApp.ActiveDocument.Layers.Item(layerName);
			}

			public List<string> GetListOfAllLayersName()
			{
				List<string> layerList = new List<string>();
				ZcadLayers layers = ZcadApp.ActiveDocument.Layers;
				for (int i = 0; i <= layers.Count - 1; i++)
				{
					ZcadLayer docLayer = layers.Item(i);
					layerList.Add(docLayer.Name);
				}
				return layerList;
			}

			public string GetActiveLayerName()
			{
				return ZcadApp.ActiveDocument.ActiveLayer.Name;
			}

			public bool IsLayerOn(string LayerName)
			{
				return ZcadApp.ActiveDocument.Layers.Item(LayerName).LayerOn;
			}

			public void layerOnOff(string LayerName, bool OnOff)
			{
				ZcadApp.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff;
				myCadUpdate();
			}

			public bool LayerExists(string LayerName)
			{
				foreach (ZcadLayer layer in ZcadApp.ActiveDocument.Layers)
				{
					if (layer.Name == LayerName)
						return true;
				}
				return false;
			}

			public double[] GetPoint(string myPromt)
			{
				// no base point
				return (double[])ZcadApp.ActiveDocument.Utility.GetPoint(System.Reflection.Missing.Value, myPromt);
			}

			public double[] GetPoint2(string myPromt, double[] StartPoint)
			{
				// with a base point, from which the user sees a rubber-band line
				double[] Currpoint = (double[])ZcadApp.ActiveDocument.Utility.GetPoint(StartPoint, myPromt);
				Prompt("Επιλέξαμε Σημείο");
				return Currpoint;
			}

			public double[] GetCorner(double[] FirstPoint, string myPromt)
			{
				// The opposite corner of a rectangle that starts at FirstPoint.
				double[] Currpoint = (double[])ZcadApp.ActiveDocument.Utility.GetCorner(FirstPoint, myPromt);
				Prompt("Επιλέξαμε Σημείο");
				return Currpoint;
			}

			/// <summary>A cancelled or invalid keyword gives "Cancelled"; myPromt1 is the keyword list.</summary>
			public string GetKeyWord(string myPromt1, string myPromt2)
			{
				try
				{
					ZcadApp.ActiveDocument.Utility.InitializeUserInput(0, myPromt1);
					return ZcadApp.ActiveDocument.Utility.GetKeyword("[" + myPromt2);
				}
				catch (Exception ex)
				{
					return "Cancelled";
				}
			}

			public string GetString(string myPromt)
			{
				return ZcadApp.ActiveDocument.Utility.GetString(0, myPromt);
			}

			public void AddText(string TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0, double[] RotateBasePoint = null, double RotateAngle = 0)
			{
				ZcadText oText = ZcadApp.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight);
				// For aligned text the position follows TextAlignmentPoint, so it is set back to inpoint after each
				// alignment; a name not listed here, "default" among them, keeps the left baseline at inpoint.
				switch (alignment)
				{
					case "topcenter":
						oText.HorizontalAlignment = ZcHorizontalAlignment.zcHorizontalAlignmentCenter;
						oText.TextAlignmentPoint = inpoint;
						break;
					case "middlecenter":
						oText.HorizontalAlignment = ZcHorizontalAlignment.zcHorizontalAlignmentMiddle;
						oText.VerticalAlignment = ZcVerticalAlignment.zcVerticalAlignmentMiddle;
						oText.TextAlignmentPoint = inpoint;
						break;
					case "middleright":
					case "rightmiddle":
						oText.HorizontalAlignment = ZcHorizontalAlignment.zcHorizontalAlignmentRight;
						oText.VerticalAlignment = ZcVerticalAlignment.zcVerticalAlignmentMiddle;
						oText.TextAlignmentPoint = inpoint;
						break;
					case "middleleft":
						oText.Alignment = ZcAlignment.zcAlignmentLeft;
						oText.VerticalAlignment = ZcVerticalAlignment.zcVerticalAlignmentMiddle;
						oText.TextAlignmentPoint = inpoint;
						break;
					case "right":
						oText.HorizontalAlignment = ZcHorizontalAlignment.zcHorizontalAlignmentRight;
						oText.TextAlignmentPoint = inpoint;
						break;
					case "center":
						oText.HorizontalAlignment = ZcHorizontalAlignment.zcHorizontalAlignmentCenter;
						oText.TextAlignmentPoint = inpoint;
						break;
					case "centertop":
						oText.HorizontalAlignment = ZcHorizontalAlignment.zcHorizontalAlignmentCenter;
						oText.VerticalAlignment = ZcVerticalAlignment.zcVerticalAlignmentTop;
						oText.TextAlignmentPoint = inpoint;
						break;
					case "centermiddle":
						oText.HorizontalAlignment = ZcHorizontalAlignment.zcHorizontalAlignmentCenter;
						oText.VerticalAlignment = ZcVerticalAlignment.zcVerticalAlignmentMiddle;
						oText.TextAlignmentPoint = inpoint;
						break;
				}
				// Rotation turns the text about its own alignment point; RotateAngle then turns it again about
				// RotateBasePoint, so the two add up.
				if (rotation != 0)
				{
					oText.Rotation = rotation;
				}
				if (RotateAngle != 0)
				{
					oText.Rotate(RotateBasePoint, RotateAngle);
				}
				oText.Update();
			}

			public void AddLine(double[] StartPoint, double[] EndPoint)
			{
				ZcadLine myDrawLine = ZcadApp.ActiveDocument.ModelSpace.AddLine(StartPoint, EndPoint);
				myDrawLine.Update();
			}

			/// <summary>PinakasSyntetagmenon holds flat x,y pairs; elevation is taken and not applied, as 023 does.</summary>
			public void AddLightWeightPolyline(double[] PinakasSyntetagmenon, bool closed = false, double elevation = 0, bool zoomToLine = false)
			{
				ZcadLWPolyline myPolyline = ZcadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon);
				myPolyline.Closed = closed;
				myPolyline.Elevation = elevation;
				myPolyline.Update();
				// The zoom fits the view to the polyline's bounding box.
				if (zoomToLine)
				{
					object p1, p2;
					myPolyline.GetBoundingBox(out p1, out p2);
					ZcadApp.ZoomWindow(p1, p2);
				}
			}

			public void AddRaster(string ImagePath, double[] InsertionPoint, double klimaka, double rotation)
			{
				ZcadRasterImage myRaster = ZcadApp.ActiveDocument.ModelSpace.AddRaster(ImagePath, InsertionPoint, klimaka, rotation);
				myRaster.Update();
			}

			public void myAppActivate()
			{
				// The window is found by its title text, as connect2Cad finds it.
				Interaction.AppActivate("Zwcad");
			}

			public void zoomWindow(double[] p1, double[] p2)
			{
				ZcadApp.ZoomWindow(p1, p2);
			}

			public void ZoomExtents()
			{
				ZcadApp.ZoomExtents();
			}

			/// <summary>Centres the view on the drawing: the extents of what it holds, whole in the window.</summary>
			public void command_zoom_center()
			{
				ZoomExtents();
			}

			/// <summary>
			/// LoadDxfTodWG_File imports the DXF through the document (Import) and writes no lisp file, so there is
			/// no lisp file of it to delete.
			/// </summary>
			public void DeleteLorlefenLispFile5()
			{
			}

			public string myCadPath()
			{
				return ZcadApp.ActiveDocument.Path;
			}

			/// <summary>The value of a system variable of the drawing; one the drawing does not know throws, as the CAD does.</summary>
			public object _GetSystemVariable(string name)
			{
				return ZcadApp.ActiveDocument.GetVariable(name);
			}

			public void _SetSystemVariable(string name, object value)
			{
				ZcadApp.ActiveDocument.SetVariable(name, value);
			}

			/// <summary>
			/// The user's on-screen selection (after timeToWaitCad ms, the time to switch to the CAD) is exported to
			/// filePath less its last four characters; Export adds the extension.
			/// </summary>
			public void exportSelectionDwgToDxf(string filePath, int timeToWaitCad)
			{
				foreach (ZcadSelectionSet item in ZcadApp.ActiveDocument.SelectionSets)
				{
					if (item.Name == "ssselection")
					{
						ZcadApp.ActiveDocument.SelectionSets.Item("ssselection").Delete();
						break;
					}
				}
				ZcadSelectionSet sscurrent = ZcadApp.ActiveDocument.SelectionSets.Add("ssselection");
				System.Threading.Thread.Sleep(timeToWaitCad);
				sscurrent.SelectOnScreen(System.Reflection.Missing.Value, System.Reflection.Missing.Value);
				ZcadApp.ActiveDocument.Export(filePath.Substring(0, filePath.Length - 4), "DXF", sscurrent);
			}

			/// <summary>
			/// The picked polyline's flat x,y pairs and "Done!" ("[Πολύγωνο]" when closed); a cancelled pick gives "Cancelled", any other entity an
			/// error text. On failure pinakasSyntetagmenon is left as the caller passed it.
			/// </summary>
			public void getCoordinatesFromLwPolyline(ref double[] pinakasSyntetagmenon, ref string returnedMessage, string myPrompt)
			{
				if (!LicenceState.IsActive()) return;
				object ent, pnt;
				try
				{
					ZcadApp.ActiveDocument.Utility.GetEntity(out ent, out pnt, myPrompt);
				}
				catch (Exception ex)
				{
					returnedMessage = "Cancelled";
					return;
				}
				if (((ZcadEntity)ent).ObjectName != "AcDbPolyline")
				{
					returnedMessage = "Error. You have not selected a polyline!";
					return;
				}
				pinakasSyntetagmenon = (double[])((ZcadLWPolyline)ent).Coordinates;
				// A closed polyline answers with the keyword of the DTM boundary prompt, as 023 does.
				returnedMessage = ((ZcadLWPolyline)ent).Closed ? "[Πολύγωνο]" : "Done!";
			}

			/// <summary>
			/// The vertices of a picked line or polyline as "x : y" (3 decimals, current culture) and its length in
			/// LineLength; a cancelled pick throws to the caller, any other entity gives an empty list.
			/// </summary>
			public List<string> GetLineCoordinates(ref double LineLength)
			{
				List<string> CoordinatesStrList = new List<string>();
				ZcadEntity oEnt = PickLineOrPolyline(CoordinatesStrList);
				if (oEnt is ZcadLWPolyline)
					LineLength = ((ZcadLWPolyline)oEnt).Length;
				else if (oEnt is ZcadLine)
					LineLength = ((ZcadLine)oEnt).Length;
				return CoordinatesStrList;
			}

			/// <summary>As GetLineCoordinates; a closed polyline repeats its first vertex at the end.</summary>
			public List<string> GetLineCoordinates2()
			{
				List<string> CoordinatesStrList = new List<string>();
				ZcadLWPolyline myselectedPLine = PickLineOrPolyline(CoordinatesStrList) as ZcadLWPolyline;
				if (myselectedPLine != null && myselectedPLine.Closed)
					CoordinatesStrList.Add(CoordinatesStrList[0]);
				return CoordinatesStrList;
			}

			/// <summary>The picked entity, its vertices added to CoordinatesStrList; null (and a prompt) for another kind.</summary>
			private ZcadEntity PickLineOrPolyline(List<string> CoordinatesStrList)
			{
				object picked, VariantPickedPoint;
				ZcadApp.ActiveDocument.Utility.GetEntity(out picked, out VariantPickedPoint, "Pick a Line or Polyline");
				ZcadEntity oEnt = (ZcadEntity)picked;
				double[] CoordPoints;
				switch (oEnt.ObjectName)
				{
					case "AcDbPolyline":
						CoordPoints = (double[])((ZcadLWPolyline)oEnt).Coordinates;
						break;
					case "AcDbLine":
						double[] mystrt = (double[])((ZcadLine)oEnt).StartPoint;
						double[] myend = (double[])((ZcadLine)oEnt).EndPoint;
						CoordPoints = new double[] { mystrt[0], mystrt[1], myend[0], myend[1] };
						break;
					default:
						ZcadApp.ActiveDocument.Utility.Prompt("Select one Line or Polyline");
						return null;
				}
				for (int CoordPtr = 0; CoordPtr <= CoordPoints.Length - 2; CoordPtr += 2)
					CoordinatesStrList.Add(Conversions.ToString(Math.Round(CoordPoints[CoordPtr], 3)) + " : " + Conversions.ToString(Math.Round(CoordPoints[CoordPtr + 1], 3)));
				return oEnt;
			}
		}
	}
}
