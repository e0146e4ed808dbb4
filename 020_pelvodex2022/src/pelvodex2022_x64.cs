/*
 * Drives a running CAD application over COM. It binds to the application, inserts and explodes a
 * drawing file, and exports either the whole drawing or a window selection as DXF. It also places
 * aligned text, collects line endpoints, rescales point blocks to a requested text height, and
 * reads layer data before an on-screen selection. connect2Cad has to succeed first, because every
 * other method reads the shared cad0 field and throws a NullReferenceException while it is null.
 * The methods pass work through named selection sets in the active document, removing or replacing
 * a set of the same name before adding it again.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Threading;

namespace pelvodex2022
{
	[LicenseProvider(typeof(EmbeddedLicenseProvider))]
	public partial class pelvodex2022_x64
	{
		/// <summary>
		/// Runs once, before the type is first used; an exception from Validate reaches callers as
		/// a TypeInitializationException, and the type then stays unusable for the rest of the
		/// process.
		/// </summary>
		static pelvodex2022_x64()
		{
			LicenseManager.Validate(typeof(pelvodex2022_x64));
		}

		public pelvodex2022_x64() : base()
		{
		}

		[LicenseProvider(typeof(EmbeddedLicenseProvider))]
		public partial class Class_CadCommands_Pelvodex
		{
			/// <summary>
			/// COM handle to the CAD application, assigned by connect2Cad and read by every other
			/// method.
			/// </summary>
			private IntelliCAD.Application cad0;

			private IntelliCAD.SelectionSet ss2;

			private object pt3;

			private object pt3_rev;

			private string oname;

			private string pname;

			/// <summary>
			/// Refilled by selectEntitiesToExportToKml with one entry per layer; that method clears
			/// it first, so entries never pile up across calls.
			/// </summary>
			private List<mylayer> all_layers;

			private List<mylayer> all_layers_on;

			private List<mylwPoliline> all_lwPlines;

			private List<myPoint> all_points;

			private List<my3dPolyline> all_3d_plines;

			private List<myLine> all_lines;

			private List<myText> all_txt;

			private List<myMText> all_mtxt;

			private List<myCircle> all_circles;

			private List<my3dFace> all_3dfaces;

			/// <summary>
			/// Holds the SSSELECT1 set, replaced by both exportSelectionDwgToDxf and
			/// selectEntitiesToExportToKml, so it always reflects whichever of them ran last.
			/// </summary>
			private IntelliCAD.SelectionSet ss;

			/// <summary>
			/// Every list starts empty, so the collecting methods can call Clear or Add without
			/// null checks.
			/// </summary>
			public Class_CadCommands_Pelvodex()
			{
				this.pt3 = "";
				this.pt3_rev = "";
				this.oname = "TEST1";
				this.pname = "TEST2";
				this.all_layers = new List<mylayer>();
				this.all_layers_on = new List<mylayer>();
				this.all_lwPlines = new List<mylwPoliline>();
				this.all_points = new List<myPoint>();
				this.all_3d_plines = new List<my3dPolyline>();
				this.all_lines = new List<myLine>();
				this.all_txt = new List<myText>();
				this.all_mtxt = new List<myMText>();
				this.all_circles = new List<myCircle>();
				this.all_3dfaces = new List<my3dFace>();
			}

			/// <summary>
			/// Returns false when binding to the application object or setting Visible throws; a
			/// failed window activation is ignored and the result is still true.
			/// </summary>
			public bool connect2Cad()
			{
				try
				{
					// The as cast yields null when the returned object lacks the expected
					// interface; the Visible setter then throws, and the method returns false.
					this.cad0 = (Interaction.GetObject(null, "PelvoDex.Application.26") as IntelliCAD.Application);
					this.cad0.Visible = true;
				}
				catch (Exception ex)
				{
					// SetProjectError followed by ClearProjectError only touches the VB Err state,
					// so the exception is swallowed here.
					ProjectData.SetProjectError(ex);
					ProjectData.ClearProjectError();
					return false;
				}
				checked
				{
					try
					{
						// Brings the window forward by its title and pauses half a second before
						// the caller continues; a failure at this point is swallowed.
						Interaction.AppActivate("PelvoDex");
						System.Threading.Thread.Sleep(500);
					}
					catch (Exception ex)
					{
						ProjectData.SetProjectError(ex);
						ProjectData.ClearProjectError();
					}

					return (true);
				}
			}

			/// <summary>
			/// Inserts the file as a block at the origin with unit scale and no rotation. It then
			/// selects the entities whose group code 2 value equals the file's base name and
			/// explodes each of them. Example: a path ending in \site.dxf gives the base name site.
			/// </summary>
			public void LoadDxfTodWG_File(string Docfilepath)
			{
				checked
				{
					string strNewName = Docfilepath;
					string[] array = strNewName.Split('\\');
					string Docfilepath2 = array[array.Length - 1];
					strNewName = System.IO.Path.GetFileNameWithoutExtension(Docfilepath2);
					Guid clsid = new Guid("F263B0C4-AFCA-11d2-B1FE-0000F8751734");
					// Creates a point object from a fixed class id; it is set to 0,0,0 to serve as
					// the insertion point.
					IntelliCAD.Point objIPointEx = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(clsid));
					objIPointEx.x = 0.0;
					objIPointEx.y = 0.0;
					objIPointEx.z = 0.0;
					((IntelliCAD.IIcadModelSpace)cad0.ActiveDocument.ModelSpace).InsertBlock(
						objIPointEx, Docfilepath, 1.0, 1.0, 1.0, 0.0);//Insert dxf file as a block
					// Deletes a leftover SS_IMPORT_TEMP set from an earlier call, stopping at the
					// first match, so the Add below starts from a fresh set.
					System.Collections.IEnumerator enumerator = default;
					try
					{
						enumerator = cad0.ActiveDocument.SelectionSets.GetEnumerator();
						while ((enumerator.MoveNext() == true))
						{
							IntelliCAD.SelectionSet selset = (IntelliCAD.SelectionSet)enumerator.Current;
							if ((Operators.CompareString(selset.Name, "SS_IMPORT_TEMP", TextCompare: false) == 0))
							{
								selset.Delete();
								break;
							}
						}
					}
					finally
					{
						if ((enumerator is IDisposable))
						{
							((enumerator as IDisposable)).Dispose();
						}
					}
					IntelliCAD.SelectionSet objSelectionSet = cad0.ActiveDocument.SelectionSets.Add("SS_IMPORT_TEMP");
					short[] filterType = new short[1];
					object[] filterData = new object[1];
					// A single filter pair: group code 2 matched against the base name, applied
					// across the whole drawing.
					filterType[0] = 2;
					filterData[0] = strNewName;
					(objSelectionSet as IntelliCAD.IIcadSelectionSet).Select(
						IntelliCAD.SelectionSetType.vicSelectionSetAll, null, null, filterType, filterData);
					// Waits one second before Count is read, giving the application time to finish
					// building the selection.
					System.Threading.Thread.Sleep(1000);//Pause execution
					int Index01 = 0;
					int Index02 = objSelectionSet.Count - 1;
					int ForObjIndex1 = Index01;
					// Walks indices 0 to Count-1; when the set is empty, Index02 is -1 and the
					// loop body never runs.
					while ((ForObjIndex1 <= Index02))
					{
						IntelliCAD.BlockInsert blkInsert = 
							(IntelliCAD.BlockInsert)objSelectionSet.Cast<object>().ElementAtOrDefault(ForObjIndex1);
						blkInsert.Explode();
						ForObjIndex1 += 1;
					}
				}
			}

			/// <summary>
			/// Passes no selection set, unlike exportSelectionDwgToDxf, and writes the active
			/// document to filepath in DXF format.
			/// </summary>
			public void exportDwgToDxf(string filepath)
			{
				string fname = cad0.ActiveDocument.Name;
				((IntelliCAD.IIcadDocument)cad0.ActiveDocument).Export(filepath, "DXF", null);
			}

			/// <summary>
			/// Gets two corner points through GetPoint and GetCorner, fills SSSELECT1 with a
			/// crossing-window selection, and exports only that set as DXF. timeToWaitCad is a
			/// millisecond pause used between steps: 0 skips the pauses, -1 makes Thread.Sleep wait
			/// forever, and other negative values make it throw ArgumentOutOfRangeException.
			/// </summary>
			public void exportSelectionDwgToDxf(string filePath, int timeToWaitCad)
			{
				checked
				{
					double[] userPoint = new double[3];
					double[] cornerPoint = new double[3];
					userPoint = this.GetPoint("Select the Drawing area :");
					System.Threading.Thread.Sleep(timeToWaitCad);
					cornerPoint = this.GetCorner(userPoint, "Select opposite corner: ");
					try
					{
						// If Add throws, for example because selectEntitiesToExportToKml left
						// SSSELECT1 behind, the catch deletes that set and adds it again, with
						// pauses around the delete.
						this.ss = cad0.ActiveDocument.SelectionSets.Add("SSSELECT1");
					}
					catch (Exception ex)
					{
						ProjectData.SetProjectError(ex);
						System.Threading.Thread.Sleep(timeToWaitCad);
						cad0.ActiveDocument.SelectionSets.Item("SSSELECT1").Delete();
						System.Threading.Thread.Sleep(timeToWaitCad);
						this.ss = cad0.ActiveDocument.SelectionSets.Add("SSSELECT1");
						ProjectData.ClearProjectError();
					}
					// A crossing window takes the entities inside the rectangle and those crossing
					// its edges; the double arrays are converted to point objects first.
					System.Threading.Thread.Sleep(timeToWaitCad);
					(this.ss as IntelliCAD.IIcadSelectionSet).Select(IntelliCAD.SelectionSetType.vicSelectionSetCrossingWindow,
						cad0.Library.ConvertArrayToPoint(userPoint, true),
						cad0.Library.ConvertArrayToPoint(cornerPoint, true),
						Missing.Value, Missing.Value);
					((IntelliCAD.IIcadDocument)cad0.ActiveDocument).Export(filePath, "DXF", this.ss);
				}
			}

			/// <summary>
			/// On any failure, such as a null cad0 or no active document, the ref argument keeps
			/// whatever value the caller passed in.
			/// </summary>
			public void GetActiveDrawingName(ref string ActiveDrawingName)
			{
				try
				{
					ActiveDrawingName = cad0.ActiveDocument.Name;
				}
				catch (Exception ex)
				{
					ProjectData.SetProjectError(ex);
					ProjectData.ClearProjectError();
				}
			}

			/// <summary>
			/// Adds single-line text at inpoint, which needs at least three elements (x, y, z),
			/// then applies the alignment, own rotation and optional rotation about a base point,
			/// and calls Update last. Alignment names are compared case-sensitively; "default",
			/// "ByLayer" and any unknown value leave the text's alignment as created.
			/// </summary>
			public void AddText2(string TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0.0, double[] RotateBasePoint = null, double RotateAngle = 0.0)
			{
				checked
				{
					Guid clsid = new Guid("F263B0C4-AFCA-11d2-B1FE-0000F8751734");
					IntelliCAD.Point txtinpoint =
						(IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(clsid));
					txtinpoint.x = inpoint[0];
					txtinpoint.y = inpoint[1];
					txtinpoint.z = inpoint[2];
					IntelliCAD.Text text1 = cad0.ActiveDocument.ModelSpace.AddText(TextString, txtinpoint, textHeight);
					if ((Operators.CompareString(alignment, "ByLayer", TextCompare: false) == 0))
					{
					}
					else if ((Operators.CompareString(alignment, "Center", TextCompare: false) == 0))
					{
						// Each alignment branch sets TextAlignmentPoint to the same point used for
						// insertion, so the requested anchor lands on inpoint.
						text1.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
						text1.TextAlignmentPoint = txtinpoint;
					}
					else if ((Operators.CompareString(alignment, "Middle", TextCompare: false) == 0))
					{
						text1.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentMiddle;
						text1.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
						text1.TextAlignmentPoint = txtinpoint;
					}
					else if ((Operators.CompareString(alignment, "BottomRight", TextCompare: false) == 0))
					{
						text1.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
						text1.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
						text1.TextAlignmentPoint = txtinpoint;
					}
					else if ((Operators.CompareString(alignment, "BottomLeft", TextCompare: false) == 0))
					{
						text1.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft;
						text1.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
						text1.TextAlignmentPoint = txtinpoint;
					}
					else if ((Operators.CompareString(alignment, "BottomCenter", TextCompare: false) == 0))
					{
						text1.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
						text1.TextAlignmentPoint = txtinpoint;
					}
					else if ((Operators.CompareString(alignment, "MiddleCenter", TextCompare: false) == 0))
					{
						text1.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
						text1.TextAlignmentPoint = txtinpoint;
					}
					else if ((Operators.CompareString(alignment, "MiddleLeft", TextCompare: false) == 0))
					{
						text1.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft;
						text1.TextAlignmentPoint = txtinpoint;
					}
					else if ((Operators.CompareString(alignment, "MiddleRight", TextCompare: false) == 0))
					{
						text1.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
						text1.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
						text1.TextAlignmentPoint = txtinpoint;
					}
					else if ((Operators.CompareString(alignment, "TopCenter", TextCompare: false) == 0))
					{
						text1.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
						text1.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop;
						text1.TextAlignmentPoint = txtinpoint;
					}
					else if ((Operators.CompareString(alignment, "TextCenter", TextCompare: false) == 0))
					{
						text1.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
						text1.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
						text1.TextAlignmentPoint = txtinpoint;
					}

					// A rotation of zero counts as not given and leaves the text's own angle
					// unchanged.
					if (rotation != 0.0)
					{
						text1.Rotation = rotation;
					}
					// RotateBasePoint is read only inside this branch, so it may be null when
					// RotateAngle is 0; otherwise it needs three elements or indexing throws.
					if (RotateAngle != 0.0)
					{
						clsid = new Guid("F263B0C4-AFCA-11d2-B1FE-0000F8751734");
						IntelliCAD.Point pntBase =
							(IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(clsid));
						pntBase.x = RotateBasePoint[0];
						pntBase.y = RotateBasePoint[1];
						pntBase.z = RotateBasePoint[2];
						text1.Rotate(pntBase, RotateAngle);
					}
					// Update runs once, after every property change.
					text1.Update();
				}
			}

			/// <summary>
			/// Returns a two-item ArrayList: a status string, then a List&lt;string&gt; of line
			/// endpoints. The status is "1" only when the on-screen selection is non-empty and
			/// every entity is a line; otherwise it is "0". Each line becomes x1,y1,z1,x2,y2,z2, so
			/// a line from (0,0,0) to (10,5,2) yields "0,0,0,10,5,2".
			/// </summary>
			public System.Collections.ArrayList SelectBreakLinesForDtm2()
			{
				checked
				{
					System.Collections.Generic.List<string> breaklines = new System.Collections.Generic.List<string>();
					System.Collections.ArrayList outlist = new System.Collections.ArrayList();
					System.Collections.IEnumerator enumerator = default;
					try
					{
						enumerator = cad0.ActiveDocument.SelectionSets.GetEnumerator();
						while ((enumerator.MoveNext() == true))
						{
							IntelliCAD.SelectionSet selset = (IntelliCAD.SelectionSet)enumerator.Current;
							if ((Operators.CompareString(selset.Name, "BREAKLINES1", TextCompare: false) == 0))
							{
								cad0.ActiveDocument.SelectionSets.Item("BREAKLINES1").Delete();
								break;
							}
						}
					}
					finally
					{
						if ((enumerator is IDisposable))
						{
							((enumerator as IDisposable)).Dispose();
						}
					}
					IntelliCAD.SelectionSet breakSet = cad0.ActiveDocument.SelectionSets.Add("BREAKLINES1");
					this.Prompt("Select Linear Breaklines. Only Select Lines. (ESC to Cancel) : ");
					(breakSet as IntelliCAD.IIcadSelectionSet).SelectOnScreen(Missing.Value, Missing.Value);
					// An empty selection returns status "0" with an empty list.
					if ((breakSet.Count == 0))
					{
						breakSet.Clear();
						string retrieval2 = "0";
						outlist.Add(retrieval2);
						outlist.Add(breaklines);
						return outlist;
					}
					else
					{
						int Index01 = 0;
						int Index02 = breakSet.Count - 1;
						int ForObjIndex1 = Index01;
						while ((ForObjIndex1 <= Index02))
						{
							IntelliCAD.Entity entity = (IntelliCAD.Entity)(breakSet.Cast<object>().ElementAtOrDefault(ForObjIndex1));

							// The first entity that is not AcDbLine cancels the selection: status
							// "0" is returned together with the lines gathered before it.
							if ((Operators.CompareString(entity.EntityName, "AcDbLine", TextCompare: false) == 0))
							{
								IntelliCAD.Line line02 = (IntelliCAD.Line)(breakSet.Cast<object>().ElementAtOrDefault(ForObjIndex1));
								var pt01 = line02.StartPoint;
								var pt02 = line02.EndPoint;

								string BreakLinepts2 = Conversions.ToString(pt01.x) + "," + Conversions.ToString(pt01.y) + "," + Conversions.ToString(pt01.z) + "," + Conversions.ToString(pt02.x) + "," + Conversions.ToString(pt02.y) + "," + Conversions.ToString(pt02.z);

								breaklines.Add(BreakLinepts2);
							}
							else
							{
								this.Prompt("Only Lines should be selected. Selection Cancelled ");
								this.myCadUpdate();
								string retrieval2 = "0";
								outlist.Add(retrieval2);
								outlist.Add(breaklines);
								return outlist;
							}
							ForObjIndex1 += 1;
						}
					}

					string retrieval = "1";
					outlist.Add(retrieval);
					outlist.Add(breaklines);
					return outlist;
				}
			}

			public void PurgeDrawing()
			{
				this.cad0.ActiveDocument.PurgeAll();
			}

			/// <summary>
			/// Finds the references to the block named CAD POINT and asks once for a target height.
			/// Each reference is then scaled uniformly about its insertion point so its first
			/// attribute reaches that height. Example: a current height of 2.5 and a requested 1.0
			/// give a factor of 0.4. Returns "0" when no block is found, the height entered is 0,
			/// or reading it throws; otherwise it returns a completion message.
			/// </summary>
			public string changeLorlefenPointsTextHeight2(bool changePointsTextHeightWait, int timeWaitOrderExecute)
			{
				System.Collections.IEnumerator enumerator = default;
				try
				{
					enumerator = cad0.ActiveDocument.SelectionSets.GetEnumerator();
					while ((enumerator.MoveNext() == true))
					{
						IntelliCAD.SelectionSet selSet0 = (IntelliCAD.SelectionSet)enumerator.Current;
						if ((Operators.CompareString(selSet0.Name, "SSXDATA1", TextCompare: false) == 0))
						{
							selSet0.Delete();
							break;
						}
					}
				}
				finally
				{
					if ((enumerator is IDisposable))
					{
						((enumerator as IDisposable)).Dispose();
					}
				}
				IntelliCAD.SelectionSet ssxdata = cad0.ActiveDocument.SelectionSets.Add("SSXDATA1");
				short[] filterType = new short[1];
				object[] filterData = new object[1];
				filterType[0] = 2;
				filterData[0] = "CAD POINT";
				(ssxdata as IntelliCAD.IIcadSelectionSet).Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, null, null, filterType, filterData);
				if ((ssxdata.Count == 0))
				{
					return "0";
				}
				checked
				{
					// Always true at this point, since an empty set has already returned "0".
					if ((ssxdata.Count > 0))
					{
						double txtHt = default;
						try
						{
							txtHt = this.GetReal("Enter Text Height required for CAD POINTS : (Same Applies to all Selected CAD Point Block) Current Selection Cnt : ");
							// A height of zero is treated as a cancel.
							if ((txtHt==0))
							{
								return "0";
							}

						}
						catch (Exception ex)
						{
							ProjectData.SetProjectError(ex);
							ProjectData.ClearProjectError();

							return "0";
						}
						int Index01 = 0;
						int Index02 = ssxdata.Count - 1;
						int ForObjIndex1 = Index01;
						while ((ForObjIndex1 <= Index02))
						{
							double currentTextHeight = default;
							IntelliCAD.BlockInsert blockInsert = (IntelliCAD.BlockInsert)(ssxdata.Cast<object>().ElementAtOrDefault(ForObjIndex1));
							IntelliCAD.Attributes attributes = blockInsert.GetAttributes();
							currentTextHeight = attributes.Item(0).Height;
							// When changePointsTextHeightWait is set, each block waits
							// timeWaitOrderExecute milliseconds before being scaled, spacing out
							// the calls sent to the application.
							if ((changePointsTextHeightWait == true))
							{
								System.Threading.Thread.Sleep(timeWaitOrderExecute);
							}
							// The factor is relative to the current height, so running again with
							// the same value gives a factor of 1 and leaves the blocks unchanged.
							blockInsert.ScaleEntity(blockInsert.InsertionPoint, (txtHt / currentTextHeight));
							ForObjIndex1 += 1;
						}
					}
					return "Point Extraction Completed";
				}
			}

			/// <summary>
			/// Appends the coordinates of one picked entity to LineCoords, keeping any items
			/// already in the list. Returns 1 for a polyline or line, 2 for any other entity type,
			/// and 3 when anything throws; this includes a null pick and a null LineCoords, because
			/// both fail inside the try.
			/// </summary>
			public int GetLineCoordinates3(ref List<double> LineCoords)
			{
				IntelliCAD.Entity entity = default;
				int retvalue;
				try
				{
					System.Guid clsid = new Guid("F263B0C4-AFCA-11D2-B1FE-0000F8751734");
					IntelliCAD.Point p =
						(IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(clsid));
					var utility = cad0.ActiveDocument.Utility;
					object pickedEntity = entity;
					(utility as IntelliCAD.IIcadUtility).GetEntity(ref pickedEntity, ref p, "Select Line/Lwpoly ");
					entity = (IntelliCAD.Entity)pickedEntity;
					// The polyline's coordinates are flattened to a double array and copied
					// element by element up to its upper bound.
					if (Operators.CompareString(entity.EntityName, "AcDbPolyline", TextCompare: false) == 0)
					{
						IntelliCAD.LWPolyline LWPLoc = (IntelliCAD.LWPolyline)entity;
						double[] coords = (double[])cad0.Library.ConvertPointsToArray(LWPLoc.Coordinates, false);
						checked
						{
							int Index01 = 0;
							int Index02 = Information.UBound(coords, 1);
							int ForObjIndex1 = Index01;
							while ((ForObjIndex1 <= Index02))
							{
								LineCoords.Add(coords[ForObjIndex1]);

								ForObjIndex1 += 1;
							}
						}

						retvalue = 1;
						return retvalue;
					}
					else if (Operators.CompareString(entity.EntityName, "AcDbLine", TextCompare: false) == 0)
					{
						// A line contributes only the x and y of its start and end and drops z:
						// (1,2,3) to (4,5,6) gives 1,2,4,5.
						IntelliCAD.Line InsLine02 = (IntelliCAD.Line)entity;
						IntelliCAD.Point stpt = InsLine02.StartPoint;
						IntelliCAD.Point endpt = InsLine02.EndPoint;
						LineCoords.Add(stpt.x);
						LineCoords.Add(stpt.y);

						LineCoords.Add(endpt.x);
						LineCoords.Add(endpt.y);
						retvalue = 1;
						return retvalue;
					}

					// Any other picked entity type leaves LineCoords unchanged.
					retvalue = 2;
				}
				catch (Exception ex)
				{
					ProjectData.SetProjectError(ex);
					retvalue = 3;
					ProjectData.ClearProjectError();
				}
				return retvalue;
			}

			/// <summary>
			/// Rebuilds all_layers from every layer of the active document: name, color index as
			/// text, on state, freeze state, and lineweight as its integer value. It then lets the
			/// user pick entities into SSSELECT1, which is kept in ss. Nothing is exported here;
			/// the results are left in those fields.
			/// </summary>
			public override void selectEntitiesToExportToKml()
			{
				mylayer New_layer;
				// Both prompts are shown before the layer loop starts.
				this.Prompt("Please Wait..Getting Layer information (Color,Lineweight,visibility)");
				this.Prompt("Please Select the Entities to export to Kml");
				this.all_layers.Clear();
				System.Collections.IEnumerator enumerator = default;
				try
				{
					enumerator = cad0.ActiveDocument.Layers.GetEnumerator();
					while ((enumerator.MoveNext() == true))
					{
						IntelliCAD.Layer layer = (IntelliCAD.Layer)enumerator.Current;
						New_layer = new mylayer();
						New_layer.LayerName = layer.Name;
						New_layer.LayerColor = layer.color.ColorIndex.ToString();
						New_layer.LayerOn = layer.LayerOn;
						New_layer.layerFreeze = layer.Freeze;
						New_layer.Layerlineweight = Conversions.ToString((int)layer.Lineweight);
						this.all_layers.Add(New_layer);
					}
				}
				finally
				{
					if ((enumerator is IDisposable))
					{
						((enumerator as IDisposable)).Dispose();
					}
				}

				// Same replace-on-failure pattern as exportSelectionDwgToDxf, but without the
				// pauses.
				try
				{
					this.ss = cad0.ActiveDocument.SelectionSets.Add("SSSELECT1");
				}
				catch (Exception ex2)
				{
					ProjectData.SetProjectError(ex2);
					cad0.ActiveDocument.SelectionSets.Item("SSSELECT1").Delete();
					this.ss = cad0.ActiveDocument.SelectionSets.Add("SSSELECT1");
					ProjectData.ClearProjectError();
				}

				(this.ss as IntelliCAD.IIcadSelectionSet).SelectOnScreen(Missing.Value, Missing.Value);
			}
		}
	}
}
