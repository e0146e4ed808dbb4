/*
 * Drives a running IntelliCAD instance through its COM automation interface. connect2Cad must run
 * first, because it stores the application object that every other method reads from cadApp. Most
 * methods work through a named selection set: they remove any leftover set with that name, create
 * it again, fill it (the whole drawing, a crossing window, an on-screen pick, or a block-name
 * filter) and then act on its contents. Those actions are DXF export, scaling point blocks or
 * collecting line coordinates as text. Other methods import a file, add aligned text, read a
 * picked line or polyline, and snapshot layer properties before an on-screen pick for KML export.
 */
using IntelliCAD;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Threading;

namespace elmeTo2020
{
    [LicenseProvider(typeof(AppLicenseProvider))]
    public partial class elmeTo2020x64
    {
        /// <summary>
        /// Runs once, before the type is first used; if the AppLicenseProvider rejects the licence,
        /// LicenseManager.Validate throws and the type cannot be initialised.
        /// </summary>
        static elmeTo2020x64()
        {
            LicenseManager.Validate(typeof(elmeTo2020x64));
        }

        [LicenseProvider(typeof(AppLicenseProvider))]
        public partial class Class_CadCommands_elmeTo
        {
            /// <summary>
            /// Set only by connect2Cad; until that succeeds it is null and every method that
            /// touches the document will throw.
            /// </summary>
            private Application cadApp;
            private SelectionSet spareSelectionSet;
            private object objectValue1;
            private object objectValue2;
            private string stringValue1;
            private string stringValue2;
            /// <summary>
            /// Refilled from scratch by selectEntitiesToExportToKml, which clears it first so
            /// repeated calls never accumulate duplicate layers.
            /// </summary>
            private List<mylayer> layers;
            private List<mylayer> previousLayers;
            private List<mylwPoliline> lwPolylines;
            private List<myPoint> points;
            private List<my3dPolyline> polylines3d;
            private List<myLine> lines;
            private List<myText> texts;
            private List<myMText> mTexts;
            private List<myCircle> circles;
            private List<my3dFace> faces3d;
            /// <summary>
            /// Shared by exportSelectionDwgToDxf and selectEntitiesToExportToKml; whichever ran
            /// last owns the set held here.
            /// </summary>
            private SelectionSet tempSelectionSet;

            /// <summary>
            /// Every string starts empty and every list starts allocated, so callers can add to the
            /// lists without null checks.
            /// </summary>
            public Class_CadCommands_elmeTo()
            {
                this.objectValue1 = "";
                this.objectValue2 = "";
                this.stringValue1 = "";
                this.stringValue2 = "";
                this.layers = new List<mylayer>();
                this.previousLayers = new List<mylayer>();
                this.lwPolylines = new List<mylwPoliline>();
                this.points = new List<myPoint>();
                this.polylines3d = new List<my3dPolyline>();
                this.lines = new List<myLine>();
                this.texts = new List<myText>();
                this.mTexts = new List<myMText>();
                this.circles = new List<myCircle>();
                this.faces3d = new List<my3dFace>();
            }

            /// <summary>
            /// Returns false only when no running instance can be obtained; a failure to bring the
            /// window forward is swallowed and still yields true.
            /// </summary>
            public bool connect2Cad()
            {
                bool result;
                try
                {
                    // GetObject with a null path and a class name attaches to an already running
                    // instance and throws if none is running, which lands in the catch below.
                    this.cadApp = (Application)Interaction.GetObject(null, "IntelliCAD.Application");
                    this.cadApp.Visible = true;
                }
                catch (Exception projectError)
                {
                    // The VB error object is set and cleared only to mirror On Error semantics;
                    // the exception itself is discarded.
                    ProjectData.SetProjectError(projectError);
                    result = false;
                    ProjectData.ClearProjectError();
                    return result;
                }

                try
                {
                    // Activation is keyed on the window title; the 500 ms pause gives the window
                    // time to take focus before prompts are issued to the user.
                    Interaction.AppActivate("IntelliCAD");
                    Thread.Sleep(500);
                }
                catch (Exception projectError2)
                {
                    ProjectData.SetProjectError(projectError2);
                    ProjectData.ClearProjectError();
                }

                return true;
            }

            /// <summary>
            /// Imports the file into the active document at the origin with a scale factor of 1.0.
            /// </summary>
            public void LoadDxfTodWG_File(string Docfilepath)
            {
                Guid clsid = new Guid("708C22AB-2ADD-11D3-95E9-006097466B5E");
                // The insertion point is a COM object created from its CLSID rather than with new,
                // and its three coordinates are then zeroed.
                Point inpoint = (Point)Activator.CreateInstance(Type.GetTypeFromCLSID(clsid));
                inpoint.x = 0.0;
                inpoint.y = 0.0;
                inpoint.z = 0.0;
                ((IIcadDocument)this.cadApp.ActiveDocument).Import(Docfilepath, inpoint, 1.0);
            }

            public void exportDwgToDxf(string filepath)
            {
                // Any earlier set called tempSSet370 is deleted first so that Add below gets a
                // free name; the loop stops at the first match.
                foreach (object obj in this.cadApp.ActiveDocument.SelectionSets)
                {
                    SelectionSet selectionSet = (SelectionSet)obj;
                    if (Operators.CompareString(selectionSet.Name, "tempSSet370", false) == 0)
                    {
                        this.cadApp.ActiveDocument.SelectionSets.Item("tempSSet370").Delete();
                        break;
                    }
                }

                SelectionSet selectionSet2 = this.cadApp.ActiveDocument.SelectionSets.Add("tempSSet370");
                ((IIcadSelectionSet)selectionSet2).Select(SelectionSetType.vicSelectionSetAll, null, null, Missing.Value, Missing.Value);
                // Drops the last four characters, assumed to be the extension: "C:\work\plan.dwg"
                // becomes "C:\work\plan". A path shorter than four characters gives a negative
                // length and Substring throws.
                int num = filepath.Length;
                num = checked(num - 4);
                string name = filepath.Substring(0, num);
                ((IIcadDocument)this.cadApp.ActiveDocument).Export(name, "DXF", selectionSet2);
            }

            /// <summary>
            /// Asks the user for two corners, selects everything crossing that window and exports
            /// the selection to filePath as DXF; timeToWaitCad is a pause in milliseconds between
            /// the CAD calls.
            /// </summary>
            public void exportSelectionDwgToDxf(string filePath, int timeToWaitCad)
            {
                double[] point = new double[3];
                double[] point2 = new double[3];
                // The first corner is passed to GetCorner as its base point, so the second pick is
                // made relative to it.
                point = this.GetPoint("Select bottom left corner: ");
                Thread.Sleep(timeToWaitCad);
                point2 = this.GetCorner(point, "Select top right corner of dwg to export to dxf: ");
                try
                {
                    // Add fails if tempSSet992 still exists; the catch deletes the old set and
                    // recreates it, pausing around each call.
                    this.tempSelectionSet = this.cadApp.ActiveDocument.SelectionSets.Add("tempSSet992");
                }
                catch (Exception projectError)
                {
                    ProjectData.SetProjectError(projectError);
                    Thread.Sleep(timeToWaitCad);
                    this.cadApp.ActiveDocument.SelectionSets.Item("tempSSet992").Delete();
                    Thread.Sleep(timeToWaitCad);
                    this.tempSelectionSet = this.cadApp.ActiveDocument.SelectionSets.Add("tempSSet992");
                    ProjectData.ClearProjectError();
                }

                // After this pause, the crossing-window select converts both corner arrays into
                // COM points and stores the result in tempSelectionSet for the export.
                Thread.Sleep(timeToWaitCad);
                ((IIcadSelectionSet)this.tempSelectionSet).Select(SelectionSetType.vicSelectionSetCrossingWindow, this.cadApp.Library.ConvertArrayToPoint(point, true), this.cadApp.Library.ConvertArrayToPoint(point2, true), Missing.Value, Missing.Value);
                ((IIcadDocument)this.cadApp.ActiveDocument).Export(filePath, "DXF", this.tempSelectionSet);
            }

            /// <summary>
            /// On any failure the ref argument keeps whatever value the caller passed in.
            /// </summary>
            public void GetActiveDrawingName(ref string ActiveDrawingName)
            {
                try
                {
                    ActiveDrawingName = this.cadApp.ActiveDocument.Name;
                }
                catch (Exception projectError)
                {
                    ProjectData.SetProjectError(projectError);
                    ProjectData.ClearProjectError();
                }
            }

            /// <summary>
            /// Places text in model space at inpoint (x, y, z). The optional arguments then adjust
            /// alignment, set the rotation property, and rotate about a base point.
            /// </summary>
            public void AddText2(string TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0.0, double[] RotateBasePoint = null, double RotateAngle = 0.0)
            {
                Guid clsid = new Guid("708C22A1-2ADD-11D3-95E9-006097466B5E");
                // Insertion point built as a COM object from its CLSID and filled from the first
                // three elements of inpoint.
                Point point = (Point)Activator.CreateInstance(Type.GetTypeFromCLSID(clsid));
                point.x = inpoint[0];
                point.y = inpoint[1];
                point.z = inpoint[2];
                Text text = this.cadApp.ActiveDocument.ModelSpace.AddText(TextString, point, textHeight);
                // Names are compared case-sensitively; an unrecognised name leaves the default
                // alignment. Every branch also sets TextAlignmentPoint to the insertion point, so
                // the aligned text stays anchored at inpoint.
                if (Operators.CompareString(alignment, "default", false) != 0)
                {
                    // Several names give identical settings: center1 and center3 (horizontal
                    // centre only), center2 and center4 (middle/middle), and middleRight2 and
                    // middleRight3 (right/middle).
                    if (Operators.CompareString(alignment, "center1", false) == 0)
                    {
                        text.HorizontalAlignment = HorizontalAlignment.vicHorizontalAlignmentCenter;
                        text.TextAlignmentPoint = point;
                    }
                    else if (Operators.CompareString(alignment, "center2", false) == 0)
                    {
                        text.HorizontalAlignment = HorizontalAlignment.vicHorizontalAlignmentMiddle;
                        text.VerticalAlignment = VerticalAlignment.vicVerticalAlignmentMiddle;
                        text.TextAlignmentPoint = point;
                    }
                    else if (Operators.CompareString(alignment, "middleRight2", false) == 0)
                    {
                        text.HorizontalAlignment = HorizontalAlignment.vicHorizontalAlignmentRight;
                        text.VerticalAlignment = VerticalAlignment.vicVerticalAlignmentMiddle;
                        text.TextAlignmentPoint = point;
                    }
                    else if (Operators.CompareString(alignment, "middleLeft2", false) == 0)
                    {
                        text.HorizontalAlignment = HorizontalAlignment.vicHorizontalAlignmentLeft;
                        text.VerticalAlignment = VerticalAlignment.vicVerticalAlignmentMiddle;
                        text.TextAlignmentPoint = point;
                    }
                    else if (Operators.CompareString(alignment, "middleRight1", false) == 0)
                    {
                        text.HorizontalAlignment = HorizontalAlignment.vicHorizontalAlignmentRight;
                        text.TextAlignmentPoint = point;
                    }
                    else if (Operators.CompareString(alignment, "center3", false) == 0)
                    {
                        text.HorizontalAlignment = HorizontalAlignment.vicHorizontalAlignmentCenter;
                        text.TextAlignmentPoint = point;
                    }
                    else if (Operators.CompareString(alignment, "middleLeft1", false) == 0)
                    {
                        text.HorizontalAlignment = HorizontalAlignment.vicHorizontalAlignmentLeft;
                        text.TextAlignmentPoint = point;
                    }
                    else if (Operators.CompareString(alignment, "middleRight3", false) == 0)
                    {
                        text.HorizontalAlignment = HorizontalAlignment.vicHorizontalAlignmentRight;
                        text.VerticalAlignment = VerticalAlignment.vicVerticalAlignmentMiddle;
                        text.TextAlignmentPoint = point;
                    }
                    else if (Operators.CompareString(alignment, "topCenter2", false) == 0)
                    {
                        text.HorizontalAlignment = HorizontalAlignment.vicHorizontalAlignmentCenter;
                        text.VerticalAlignment = VerticalAlignment.vicVerticalAlignmentTop;
                        text.TextAlignmentPoint = point;
                    }
                    else if (Operators.CompareString(alignment, "center4", false) == 0)
                    {
                        text.HorizontalAlignment = HorizontalAlignment.vicHorizontalAlignmentCenter;
                        text.VerticalAlignment = VerticalAlignment.vicVerticalAlignmentMiddle;
                        text.TextAlignmentPoint = point;
                    }
                }

                // Zero is treated as "not given", so an explicit rotation of 0 leaves the property
                // untouched.
                if (rotation != 0.0)
                {
                    text.Rotation = rotation;
                }

                // A non-zero RotateAngle rotates the text about RotateBasePoint, which must then
                // be a non-null array of at least three elements.
                if (RotateAngle != 0.0)
                {
                    Guid clsid2 = new Guid("708C22A1-2ADD-11D3-95E9-006097466B5E");
                    Point point2 = (Point)Activator.CreateInstance(Type.GetTypeFromCLSID(clsid2));
                    point2.x = RotateBasePoint[0];
                    point2.y = RotateBasePoint[1];
                    point2.z = RotateBasePoint[2];
                    text.Rotate(point2, RotateAngle);
                }

                // Update makes the new text and its alignment changes take effect in the drawing.
                text.Update();
            }

            /// <summary>
            /// Returns a two-element ArrayList: a status string ("OK" or "Nothing selected") at
            /// index 0, and at index 1 a List&lt;string&gt; with one entry per selected line.
            /// </summary>
            public ArrayList SelectBreakLinesForDtm2()
            {
                List<string> list = new List<string>();
                ArrayList arrayList = new ArrayList();
                foreach (object obj in this.cadApp.ActiveDocument.SelectionSets)
                {
                    SelectionSet selectionSet = (SelectionSet)obj;
                    if (Operators.CompareString(selectionSet.Name, "ss1", false) == 0)
                    {
                        // Any leftover set named ss1 is removed so the Add below can reuse the
                        // name.
                        this.cadApp.ActiveDocument.SelectionSets.Item("ss1").Delete();
                        break;
                    }
                }

                SelectionSet selectionSet2 = this.cadApp.ActiveDocument.SelectionSets.Add("ss1");
                this.Prompt("Select breakline:");
                ((IIcadSelectionSet)selectionSet2).SelectOnScreen(Missing.Value, Missing.Value);
                string status;
                // An empty pick returns at once with an empty list.
                if (selectionSet2.Count == 0)
                {
                    selectionSet2.Clear();
                    status = "Nothing selected";
                    arrayList.Add(status);
                    arrayList.Add(list);
                    return arrayList;
                }

                checked
                {
                    int num2 = selectionSet2.Count - 1;
                    for (int i = 0; i <= num2; i++)
                    {
                        // Entities are read by index from the enumerated set; only AcDbLine
                        // entities are accepted.
                        Entity entity = (Entity)selectionSet2.Cast<object>().ElementAtOrDefault(i);
                        if (Operators.CompareString(entity.EntityName, "AcDbLine", false) == 0)
                        {
                            Line line = (Line)selectionSet2.Cast<object>().ElementAtOrDefault(i);
                            Point startPoint = line.StartPoint;
                            Point endPoint = line.EndPoint;
                            // Start and end points become one comma-joined record: a line from
                            // (1,2,0) to (3,4,5) gives "1,2,0,3,4,5".
                            string item = Conversions.ToString(startPoint.x) + "," + Conversions.ToString(startPoint.y) + "," + Conversions.ToString(startPoint.z) + "," + Conversions.ToString(endPoint.x) + "," + Conversions.ToString(endPoint.y) + "," + Conversions.ToString(endPoint.z);
                            list.Add(item);
                        }
                        else
                        {
                            // The first non-line aborts the scan with status "Nothing selected",
                            // but the list still holds the lines gathered before it.
                            this.Prompt("Only Lines are supported!");
                            this.myCadUpdate();
                            status = "Nothing selected";
                            arrayList.Add(status);
                            arrayList.Add(list);
                            return arrayList;
                        }
                    }

                    status = "OK";
                    arrayList.Add(status);
                    arrayList.Add(list);
                    return arrayList;
                }
            }

            public void PurgeDrawing()
            {
                this.cadApp.ActiveDocument.PurgeAll();
            }

            /// <summary>
            /// Rescales every ERWD_POINT block insert so that its first attribute reaches the
            /// height the user enters; returns "OK" or a message string.
            /// </summary>
            public string changeLorlefenPointsTextHeight2(bool changePointsTextHeightWait, int timeWaitOrderExecute)
            {
                foreach (object obj in this.cadApp.ActiveDocument.SelectionSets)
                {
                    SelectionSet selectionSet = (SelectionSet)obj;
                    if (Operators.CompareString(selectionSet.Name, "tempSSet1352", false) == 0)
                    {
                        this.cadApp.ActiveDocument.SelectionSets.Item("tempSSet1352").Delete();
                        break;
                    }
                }

                SelectionSet selectionSet2 = this.cadApp.ActiveDocument.SelectionSets.Add("tempSSet1352");
                // DXF group code 2 is the block name, so this filter selects only inserts of the
                // block named ERWD_POINT.
                short[] filterType = new short[]
                {
                    2
                };
                object[] filterData = new object[]
                {
                    "ERWD_POINT"
                };
                ((IIcadSelectionSet)selectionSet2).Select(SelectionSetType.vicSelectionSetAll, null, null, filterType, filterData);
                if (selectionSet2.Count == 0)
                {
                    return "No Block with Name ERWD_POINT found.";
                }

                if (selectionSet2.Count > 0)
                {
                    string text;
                    checked
                    {
                        double real;
                        try
                        {
                            // A zero height is rejected; any exception from the prompt returns
                            // "ERROR: ", leaving every block unchanged.
                            real = this.GetReal("Text Height New:");
                            if (real == 0.0)
                            {
                                text = "Height can not be 0";
                                return text;
                            }
                        }
                        catch (Exception projectError)
                        {
                            ProjectData.SetProjectError(projectError);
                            text = "ERROR: ";
                            ProjectData.ClearProjectError();
                            return text;
                        }

                        int num3 = selectionSet2.Count - 1;
                        for (int i = 0; i <= num3; i++)
                        {
                            BlockInsert blockInsert = (BlockInsert)selectionSet2.Cast<object>().ElementAtOrDefault(i);
                            Attributes attributes = blockInsert.GetAttributes();
                            // Each block is scaled about its insertion point by new height /
                            // current height of attribute 0. For example, a current height of 0.5
                            // and a new height of 1.0 gives a factor of 2, which scales the whole
                            // block, not only the text.
                            double height = attributes.Item(0).Height;
                            if (changePointsTextHeightWait)
                            {
                                // Optional per-block pause, in milliseconds, controlled by the
                                // caller.
                                Thread.Sleep(timeWaitOrderExecute);
                            }

                            blockInsert.ScaleEntity(blockInsert.InsertionPoint, real / height);
                        }
                    }
                }

                return "OK";
            }

            /// <summary>
            /// Lets the user pick one entity and appends its coordinates to LineCoords. It returns
            /// 1 for a lightweight polyline or a line, 2 for any other entity type, and 3 when an
            /// exception occurs.
            /// </summary>
            public int GetLineCoordinates3(ref List<double> LineCoords)
            {
                Entity entity = null;
                checked
                {
                    int result;
                    try
                    {
                        Guid clsid = new Guid("708C22A1-2ADD-11D3-95E9-006097466B5E");
                        Point point = (Point)Activator.CreateInstance(Type.GetTypeFromCLSID(clsid));
                        Utility utility = this.cadApp.ActiveDocument.Utility;
                        // GetEntity takes its arguments by ref, so the pick is read back through
                        // pickedObject and the Point COM object.
                        object pickedObject = entity;
                        ((IIcadUtility)utility).GetEntity(ref pickedObject, ref point, "Select a LWPOLYLine or LINE!: ");
                        entity = (Entity)pickedObject;
                        if (Operators.CompareString(entity.EntityName, "AcDbPolyline", false) == 0)
                        {
                            LWPolyline lwpolyline = (LWPolyline)(object)entity;
                            // Coordinates come back as one flat double array; UBound gives its
                            // last index, so every element is appended in order.
                            double[] array = (double[])this.cadApp.Library.ConvertPointsToArray(lwpolyline.Coordinates, false);
                            int num2 = Information.UBound(array, 1);
                            for (int i = 0; i <= num2; i++)
                            {
                                LineCoords.Add(array[i]);
                            }

                            result = 1;
                        }
                        else
                        {
                            if (Operators.CompareString(entity.EntityName, "AcDbLine", false) == 0)
                            {
                                Line line = (Line)(object)entity;
                                Point startPoint = line.StartPoint;
                                Point endPoint = line.EndPoint;
                                // For a line only x and y are kept, giving four values: start x,
                                // start y, end x, end y.
                                LineCoords.Add(startPoint.x);
                                LineCoords.Add(startPoint.y);
                                LineCoords.Add(endPoint.x);
                                LineCoords.Add(endPoint.y);
                                result = 1;
                            }
                            else
                            {
                                // Other entity types leave LineCoords unchanged.
                                result = 2;
                            }
                        }
                    }
                    catch (Exception projectError)
                    {
                        ProjectData.SetProjectError(projectError);
                        // Values already appended before an exception stay in LineCoords.
                        result = 3;
                        ProjectData.ClearProjectError();
                    }

                    return result;
                }
            }

            /// <summary>
            /// Records a snapshot of every layer's properties in layers, then lets the user pick
            /// entities on screen. The picked entities are left in tempSelectionSet for later
            /// processing.
            /// </summary>
            public override void selectEntitiesToExportToKml()
            {
                this.Prompt("\nSelect entities to export to kml: \n");
                this.Prompt("\n--------------------------------- \n");
                this.layers.Clear();
                foreach (object obj in this.cadApp.ActiveDocument.Layers)
                {
                    Layer layer = (Layer)obj;
                    mylayer mylayer = new mylayer();
                    mylayer.LayerName = layer.Name;
                    // The colour index and the lineweight enum (cast to int) are stored as
                    // strings.
                    mylayer.LayerColor = layer.color.ColorIndex.ToString();
                    mylayer.LayerOn = layer.LayerOn;
                    mylayer.layerFreeze = layer.Freeze;
                    mylayer.Layerlineweight = Conversions.ToString((int)layer.Lineweight);
                    this.layers.Add(mylayer);
                }

                // If Add fails because the name is already taken, the old set is deleted and the set
                // is created again under the same name.
                try
                {
                    this.tempSelectionSet = this.cadApp.ActiveDocument.SelectionSets.Add("tempSSet1798");
                }
                catch (Exception projectError)
                {
                    ProjectData.SetProjectError(projectError);
                    this.cadApp.ActiveDocument.SelectionSets.Item("tempSSet1798").Delete();
                    this.tempSelectionSet = this.cadApp.ActiveDocument.SelectionSets.Add("tempSSet1798");
                    ProjectData.ClearProjectError();
                }

                ((IIcadSelectionSet)this.tempSelectionSet).SelectOnScreen(Missing.Value, Missing.Value);
            }
        }
    }
}
