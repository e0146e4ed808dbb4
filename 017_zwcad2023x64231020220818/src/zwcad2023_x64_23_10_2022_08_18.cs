/*
 * Drives a running ZWCAD instance through its COM automation objects to import and export
 * drawings, place text, let the user pick break lines or a single line, rescale point blocks and
 * snapshot layers before an on-screen pick. connect2Cad must succeed first, because it alone sets
 * the application field that every other method dereferences. Most methods work on the active
 * document and use named selection sets. Before adding a set, they delete any set with the same
 * name that is still in the document. Results go back as return values, ref parameters or instance
 * fields, such as the layer list and the kept selection set.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using ZALDELIX;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using zwcad2023_x64_23_10_2022_08_18;

namespace zwcad2023_x64_23_10_2022_08_18
{
	public partial class zwcad2023_x64_23_10_2022_08_18
	{
		public partial class Class_CadCommands_Zwcad
		{
			/// <summary>
			/// Set only by connect2Cad; until then it is null, and any other method fails with a
			/// null reference, which only GetActiveDrawingName and GetLineCoordinates3 catch.
			/// </summary>
			private ZcadApplication ZcadApp;
			
			private ZcadSelectionSet ZcadSelset;
			
			private object missing;
			
			private object nullobj;
			
			private string ACADmissing;
			
			private string ACADnullobj;
			
			/// <summary>
			/// Snapshot of the document's layers, cleared and refilled on each call to
			/// selectEntitiesToExportToKml.
			/// </summary>
			private List<mylayer> Layers_my;
			
			private List<mylayer> Layers_to_add;
			
			private List<mylwPoliline> lwPolylines;
			
			private List<myPoint> Points;
			
			private List<my3dPolyline> Polylines3d;
			
			private List<myLine> Lines;
			
			private List<myText> Texts;
			
			private List<myMText> MTexts;
			
			private List<myCircle> Circles;
			
			private List<my3dFace> my_3d_faces;
			
			/// <summary>
			/// Holds the user's on-screen pick from selectEntitiesToExportToKml in a field, so the
			/// set outlives that call instead of being returned.
			/// </summary>
			private ZcadSelectionSet Selset_Exportkml_Lines;
			
			/// <summary>
			/// All the entity lists start empty rather than null, so they can be cleared or filled
			/// without null checks.
			/// </summary>
			public Class_CadCommands_Zwcad()
			{
				missing = "";
				nullobj = "";
				ACADmissing = "";
				ACADnullobj = "";
				
				Layers_my = new List<mylayer>();
				Layers_to_add = new List<mylayer>();
				lwPolylines = new List<mylwPoliline>();
				Points = new List<myPoint>();
				Polylines3d = new List<my3dPolyline>();
				Lines = new List<myLine>();
				Texts = new List<myText>();
				MTexts = new List<myMText>();
				Circles = new List<myCircle>();
				my_3d_faces = new List<my3dFace>();
			}
			// CONNECT TO ZWCAD
			
			public bool connect2Cad()
			{
				try
				{
					// GetObject with a null path attaches to an already running instance and
					// throws if none is running, which is reported as false rather than starting
					// CAD.
					ZcadApp = ((ZcadApplication)(Interaction.GetObject(null, "zwcad.Application")));
					ZcadApp.Visible = true;
				}
				catch (Exception ex)
				{
					return false;
				}
				try
				{
					// Bringing the window to the front is best effort: a failure here is ignored
					// and does not change the true result, and the pause gives the window time to
					// activate.
					Microsoft.VisualBasic.Interaction.AppActivate("Zwcad");
					System.Threading.Thread.Sleep(500);
				}
				catch (Exception ex)
				{
				}
				return true;
			}
			
			public void LoadDxfTodWG_File(string Docfilepath)
			{
				// The file is inserted at the origin with scale factor 1, so its coordinates are
				// kept unchanged.
				double[] iPnt = {0, 0, 0};
				ZcadApp.ActiveDocument.Import(Docfilepath, iPnt, 1);
			}
			
			public void exportDwgToDxf(string filepath)
			{
				#region 
				
				ZcadSelectionSet sscurrent;
				
				string nameDoc = ZcadApp.ActiveDocument.Name;
				
				try
				{
					// Adding a name that already exists throws, so the catch deletes the old set
					// and adds it again, pausing before and after the delete.
					sscurrent = ZcadApp.ActiveDocument.SelectionSets.Add("sscurrent");
				}
				catch (Exception ex)
				{
					System.Threading.Thread.Sleep(500);
					ZcadApp.ActiveDocument.SelectionSets.Item("sscurrent").Delete();
					System.Threading.Thread.Sleep(500);
					sscurrent = ZcadApp.ActiveDocument.SelectionSets.Add("sscurrent");
				}
				// zcSelectionSetAll with no filter takes every entity, so the whole drawing is
				// exported.
				sscurrent.Select(ZALDELIX.ZcSelect.zcSelectionSetAll, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value);

				
				// create a string and remove last letter dwg and add instead the dxf
				int tempint;
				// Drops the last four characters, the extension with its dot: "C:\work\plan.dwg"
				// becomes "C:\work\plan". A path shorter than four characters makes Substring
				// throw, and nothing here catches it.
				tempint = filepath.Length;
				tempint -= 4;
				string str = filepath.Substring(0, tempint);
				
				ZcadApp.ActiveDocument.Export(str, "DXF", sscurrent);
				
				#endregion
			}
			
			public void GetActiveDrawingName(ref string ActiveDrawingName)
			{
				try
				{
					// On any failure, such as no open document, the ref argument keeps the value
					// the caller passed in.
					ActiveDrawingName = ZcadApp.ActiveDocument.Name;
				}
				catch (Exception ex)
				{
				}
			}
			
			public void AddText2(string TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0, double[] RotateBasePoint = null, double RotateAngle = 0)
			{
				// The text is first placed at inpoint. Each named alignment below also sets
				// TextAlignmentPoint to the same point, so the chosen anchor of the text lands on
				// inpoint.
				ZcadText NewText = ZcadApp.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight);
				
				// CompareString with false compares case-sensitively, so "MiddleCenter" matches no
				// branch. Any unmatched string leaves the default alignment, just like "default".
				if (Operators.CompareString(alignment, "default", false) == 0)
				{
				}
				else if (Operators.CompareString(alignment, "middlecenter", false) == 0)
				{
					NewText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter;
					NewText.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "middlemiddle", false) == 0)
				{
					NewText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentMiddle;
					NewText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle;
					NewText.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "middleright", false) == 0)
				{
					NewText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentRight;
					NewText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle;
					NewText.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "middleleft", false) == 0)
				{
					NewText.Alignment = ZALDELIX.ZcAlignment.zcAlignmentLeft;
					NewText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle;
					NewText.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "bottomright", false) == 0)
				{
					NewText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentRight;
					NewText.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "bottomcenter", false) == 0)
				{
					NewText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter;
					NewText.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "bottomleft", false) == 0)
				{
					NewText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentLeft;
					NewText.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "toprightinsidetriangle", false) == 0)
				{
					NewText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentRight;
					NewText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle;
					NewText.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "topcenter", false) == 0)
				{
					NewText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter;
					NewText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentTop;
					NewText.TextAlignmentPoint = inpoint;
				}
				else if (Operators.CompareString(alignment, "squaremiddlecenter", false) == 0)
				{
					NewText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter;
					NewText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle;
					NewText.TextAlignmentPoint = inpoint;
				}
				// Rotation sets the text's own angle, while RotateAngle then rotates the whole
				// entity about RotateBasePoint. Both are skipped at 0, so the defaults leave the
				// text unrotated.
				if (rotation != 0)
				{
					NewText.Rotation = rotation;
				}
				if (RotateAngle != 0)
				{
					NewText.Rotate(RotateBasePoint, RotateAngle);
				}
				// Applies the alignment and rotation changes to the drawing.
				NewText.Update();
			}
			
			public ArrayList SelectBreakLinesForDtm2()
			{
				foreach (ZALDELIX.ZcadSelectionSet item in ZcadApp.ActiveDocument.SelectionSets)
				{
					// A set left over from an earlier call is removed before it is added again.
					if (Operators.CompareString(item.Name, "BreakLines", false) == 0)
					{
						ZcadApp.ActiveDocument.SelectionSets.Item("BreakLines").Delete();
						break;
					}
				}
				
				ZcadSelectionSet Selset = ZcadApp.ActiveDocument.SelectionSets.Add("BreakLines");
				
				// The prompt text is shown before the user picks entities on screen.
				Prompt("ΕΠΕΞΕΡΓΑΣΙΑ ΓΡΑΜΜΩΝ ΑΛΛΑΓΗΣ ΚΛΙΣΗΣ");
				Selset.SelectOnScreen(System.Reflection.Missing.Value, System.Reflection.Missing.Value);
				
				System.Threading.Thread.Sleep(200);
				
				// The result is always two items: a status string first, then the list of line
				// strings.
				ArrayList prolist;
				prolist = new ArrayList();
				string answer_back;
				List<string> trd_breakLines = new List<string>();
				// An empty pick returns the message string with an empty list.
				if (Selset.Count == 0)
				{
					Selset.Clear();
					
					answer_back = "ΕΠΙΛΕΞΑΤΕ ΜΟΝΟ ΠΟΛΥΓΩΝΟ ΓΡΑΜΜΕΣ (PLINE) ΓΙΑ ΑΛΛΑΓΗ ΚΛΙΣΗΣ";
					
					prolist.Add(answer_back);
					prolist.Add(trd_breakLines);
					return prolist;
				}
				else
				{
					int i;
					
					for (i = 0; i <= Selset.Count - 1; i++)
					{
						ZcadEntity entity;
						entity = ((ZcadEntity)(Selset.Cast<object>().ElementAtOrDefault(i)));
						// Only plain lines are taken. Each becomes "x1,y1,z1,x2,y2,z2": a line
						// from (1,2,3) to (4,5,6) gives "1,2,3,4,5,6".
						if (Operators.CompareString(entity.EntityName, "AcDbLine", false) == 0)
						{
							ZcadLine line;
							line = ((ZcadLine)(Selset.Cast<object>().ElementAtOrDefault(i)));
							double[] startPoint;
							startPoint = (double[])line.StartPoint;
							double[] endPoint;
							endPoint = (double[])line.EndPoint;
							string tempstr = Conversions.ToString(startPoint[0]) + "," + Conversions.ToString(startPoint[1]) + "," + Conversions.ToString(startPoint[2]) + "," + Conversions.ToString(endPoint[0]) + "," + Conversions.ToString(endPoint[1]) + "," + Conversions.ToString(endPoint[2]);
							trd_breakLines.Add(tempstr);
						}
						else
						{
							// The first entity that is not a line stops the loop. The lines
							// gathered before it are still returned, under the same status string
							// as a full success.
							Prompt("ΕΠΙΛΕΞΑΤΕ ΜΟΝΟ ΠΟΛΥΓΩΝΟ ΓΡΑΜΜΕΣ (PLINE) ΓΙΑ ΑΛΛΑΓΗ ΚΛΙΣΗΣ");
							
							myCadUpdate();

							answer_back = "ZcadLWPolyline";
							prolist.Add(answer_back);
							prolist.Add(trd_breakLines);
							return prolist;
						}
						
					}
					
					answer_back = "ZcadLWPolyline";
					
					prolist.Add(answer_back);
					prolist.Add(trd_breakLines);
					return prolist;
				}
				
			}
			
			public void PurgeDrawing()
			{
				ZcadApp.ActiveDocument.PurgeAll();
			}
			
			public string changeLorlefenPointsTextHeight2(bool changePointsTextHeightWait, int timeWaitOrderExecute)
			{
				foreach (ZcadSelectionSet item in ZcadApp.ActiveDocument.SelectionSets)
				{
					if (Operators.CompareString(item.Name, "PntSset", false) == 0)
					{
						ZcadApp.ActiveDocument.SelectionSets.Item("PntSset").Delete();
						break;
					}
				}
				
				ZcadSelectionSet pointsSelset = ZcadApp.ActiveDocument.SelectionSets.Add("PntSset");
				
				// filter on block name
				short[] filterType = new short[1];
				// 2 is the DXF group code used as the filter type, with the filter value given in
				// filterData.
				filterType[0] = 2;
				object[] filterData = new object[1];
				filterData[0] = "PointBlock";
				pointsSelset.Select(ZALDELIX.ZcSelect.zcSelectionSetAll, System.Reflection.Missing.Value, System.Reflection.Missing.Value, filterType, filterData);
				
				// Waits the caller's given milliseconds after the select before reading the count.
				System.Threading.Thread.Sleep(timeWaitOrderExecute);
				
				if (pointsSelset.Count == 0)
				{
					return "No point blocks found in the drawing";
				}
				
				if (pointsSelset.Count > 0)
				{
					double newHeight;
					try
					{
						// A zero height is rejected because it would scale every block to nothing;
						// an exception from the input call is reported as a message instead of
						// being rethrown.
						newHeight = GetReal("Enter the new text height of the points: ");
						if (newHeight == 0)
						{
							return "The text height must not be zero";
						}
					}
					catch (Exception ex)
					{
						return "No valid text height was given";
					}
					
					for (int i = 0; i <= pointsSelset.Count - 1; i++)
					{
						ZcadBlockReference pointBlock;
						pointBlock = ((ZcadBlockReference)(pointsSelset.Cast<object>().ElementAtOrDefault(i)));
						object attributes = pointBlock.GetAttributes();
						// The first attribute's height stands for the block's current text height,
						// so each matched block is expected to carry at least one attribute.
						ZcadAttributeReference firstAttribute = (ZcadAttributeReference)((Array)attributes).GetValue(0);
						double currentHeight = firstAttribute.Height;
						if (changePointsTextHeightWait)
						{
							System.Threading.Thread.Sleep(timeWaitOrderExecute);
						}
						// Scales about the insertion point by new/current height: a current height
						// of 2.5 and a new height of 5 give a factor of 2, so the block stays in
						// place while its text doubles.
						pointBlock.ScaleEntity(pointBlock.InsertionPoint, newHeight / currentHeight);
					}
				}
				
				myCadUpdate();
				return "The text height of the points was changed";
			}

			/// <summary>
			/// Return codes: 1 means coordinates were appended, 2 means the picked entity is
			/// neither a lightweight polyline nor a line, and 3 means the pick or a read threw.
			/// LineCoords is appended to, not cleared.
			/// </summary>
			public int GetLineCoordinates3(ref System.Collections.Generic.List<double> LineCoords)
			{
				ZcadEntity entity = default(ZcadEntity);
				try
				{
					object pickedpoint = new object();
					object pickedEntity;
					ZcadApp.ActiveDocument.Utility.GetEntity(out pickedEntity, out pickedpoint, "Επέλεξτε γραμμή  ");
					entity = (ZcadEntity)pickedEntity;
					
					// Both tests compare against the CAD's class names (EntityName), so an entity
					// of any other type falls through to the return of 2.
					if (Operators.CompareString(entity.EntityName, "AcDbPolyline", false) == 0)
					{
						ZcadLWPolyline polyline;
						polyline = ((ZcadLWPolyline)(entity));
						double[] coordinates;
						// A lightweight polyline's Coordinates is a flat x,y,x,y... array, so it
						// is appended in the same pairs.
						coordinates = (double[])polyline.Coordinates;
						var loopTo = Information.UBound(coordinates, 1);
						for (int i = 0; i <= loopTo; i++)
							LineCoords.Add(coordinates[i]);
						
						return 1;
					}
					else if (Operators.CompareString(entity.EntityName, "AcDbLine", false) == 0)
					{
						ZcadLine line;
						line = ((ZcadLine)(entity));
						double[] startPoint;
						startPoint = (double[])line.StartPoint;
						double[] endPoint;
						endPoint = (double[])line.EndPoint;
						// Only x and y are kept, to match the polyline's layout: a line from
						// (0,0,5) to (10,2,5) adds 0, 0, 10, 2.
						LineCoords.Add(startPoint[0]);
						LineCoords.Add(startPoint[1]);
						LineCoords.Add(endPoint[0]);
						LineCoords.Add(endPoint[1]);
						return 1;
					}
					else
						return 2;
				}
				catch (Exception ex)
				{
					return 3;
				}
			}

			public void selectEntitiesToExportToKml()
			{
				// check layers first..
				Prompt("ΕΠΕΞΕΡΓΑΣΙΑ ΕΠΙΛΟΓΗΣ ΟΝΤΟΤΗΤΑΣ ΠΟΥ ΘΕΛΕΤΕ ΝΑ ΜΕΤΑΤΡΕΨΕΤΕ ΣΕ ΚΜΛ");
				Prompt("ΗΜΕΡΟΜΗΝΙΑ 15/6/2020 ΕΚΔΟΣΗ ΥΠΕ19,2");
				
				// Cleared first so repeated calls do not add each layer twice.
				Layers_my.Clear();
				foreach (ZcadLayer oLayer in ZcadApp.ActiveDocument.Layers)
				{
					mylayer mylay = new mylayer();
					mylay.LayerName = oLayer.Name;
					// Color is kept as the color index in string form, and lineweight as its
					// integer enum value in string form.
					mylay.LayerColor = oLayer.TrueColor.ColorIndex.ToString();
					mylay.LayerOn = oLayer.LayerOn;
					mylay.layerFreeze = oLayer.Freeze;
					mylay.Layerlineweight = Conversions.ToString((int)oLayer.Lineweight);
					
					Layers_my.Add(mylay);
				}
				
				
				foreach (ZcadSelectionSet item in ZcadApp.ActiveDocument.SelectionSets)
				{
					if (Operators.CompareString(item.Name, "Exportkml_Lines", false) == 0)
					{
						ZcadApp.ActiveDocument.SelectionSets.Item("Exportkml_Lines").Delete();
						break;
					}
				}
				
				// The set is recreated under the same name and filled by the user's on-screen
				// pick; no filter limits which entities can be picked.
				Selset_Exportkml_Lines = ZcadApp.ActiveDocument.SelectionSets.Add("Exportkml_Lines");
				Selset_Exportkml_Lines.SelectOnScreen(System.Reflection.Missing.Value, System.Reflection.Missing.Value);
			}
		}
	}
}
