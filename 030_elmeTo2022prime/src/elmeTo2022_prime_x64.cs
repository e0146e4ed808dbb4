/*
 * Drives a running IntelliCAD instance through its COM automation interface. connect2Cad attaches
 * to the application and stores it in cadApp, and every other method here reads cadApp, so that
 * call has to succeed first. Several methods share one pattern: they delete any selection set
 * named "Selection1", add a fresh one, fill it by a filter, by the whole drawing or by a user
 * pick, and then act on its entities by exploding, exporting to DXF, rescaling or reading
 * coordinates. Some methods report outcomes as status strings, numeric codes or a caller-supplied
 * list, while others let COM errors reach the caller.
 */
using IntelliCAD;

namespace elmeTo2022_prime
{
    public partial class elmeTo2022_prime_x64
    {
        public partial class Class_CadCommands_elmeTo
        {
            /// <summary>
            /// In the code here this is assigned only by connect2Cad, and the methods below
            /// dereference it without a null check.
            /// </summary>
            private global::IntelliCAD.Application cadApp;

            private global::IntelliCAD.SelectionSet selSet;

            private object lwPolylineTypeName;

            private object layerTypeName;

            private string pointTypeName;

            private string polyline3dTypeName;

            private global::System.Collections.Generic.List<mylayer> layerList;

            private global::System.Collections.Generic.List<mylayer> layerList2;

            private global::System.Collections.Generic.List<mylwPoliline> lwPolylineList;

            private global::System.Collections.Generic.List<myPoint> pointList;

            private global::System.Collections.Generic.List<my3dPolyline> polyline3dList;

            private global::System.Collections.Generic.List<myLine> lineList;

            private global::System.Collections.Generic.List<myText> textList;

            private global::System.Collections.Generic.List<myMText> mTextList;

            private global::System.Collections.Generic.List<myCircle> circleList;

            private global::System.Collections.Generic.List<my3dFace> face3dList;

            /// <summary>
            /// Holds the set used by exportSelectionDwgToDxf, which works under its own set name
            /// rather than the shared "Selection1".
            /// </summary>
            private global::IntelliCAD.SelectionSet exportSelectionSet;

            /// <summary>
            /// Creates every list field empty, so code that adds to them never meets a null list
            /// after construction, and sets the four type-name fields to fixed strings.
            /// </summary>
            public Class_CadCommands_elmeTo()
            {
                lwPolylineTypeName = "elmeTo2022_prime_x64.dll.elmeTo2022_prime_x64.Class_CadCommands_elmeTo.lwPoliline";
                layerTypeName = "elmeTo2022_prime_x64.dll.elmeTo2022_prime_x64.Class_CadCommands_elmeTo.layer";
                pointTypeName = "elmeTo2022_prime_x64.dll.elmeTo2022_prime_x64.Class_CadCommands_elmeTo.myPoint";
                polyline3dTypeName = "elmeTo2022_prime_x64.dll.elmeTo2022_prime_x64.Class_CadCommands_elmeTo.my3dPolyline";
                layerList = new global::System.Collections.Generic.List<mylayer>();
                layerList2 = new global::System.Collections.Generic.List<mylayer>();
                lwPolylineList = new global::System.Collections.Generic.List<mylwPoliline>();
                pointList = new global::System.Collections.Generic.List<myPoint>();
                polyline3dList = new global::System.Collections.Generic.List<my3dPolyline>();
                lineList = new global::System.Collections.Generic.List<myLine>();
                textList = new global::System.Collections.Generic.List<myText>();
                mTextList = new global::System.Collections.Generic.List<myMText>();
                circleList = new global::System.Collections.Generic.List<myCircle>();
                face3dList = new global::System.Collections.Generic.List<my3dFace>();
            }


            /// <summary>
            /// Returns false when attaching to the application fails; a failure while bringing its
            /// window to the front still returns true.
            /// </summary>
            public bool connect2Cad()
            {
                bool flag;
                try
                {
                    // GetObject with a null path and a class name returns the running COM object
                    // registered under that name. It throws if none is running, and the catch
                    // turns that into false.
                    object cadObject = global::Interaction.GetObject(null, "IcadApplication");
                    cadApp = (global::IntelliCAD.Application)cadObject;
                    cadApp.Visible = true;
                }
                catch (System.Exception projectError)
                {
                    Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(projectError);
                    flag = false;
                    Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
                    return flag;
                }

                // Activation is best-effort: errors from AppActivate are swallowed because cadApp
                // is already set. The 500 ms pause lets activation settle before the method
                // returns.
                try
                {
                    Microsoft.VisualBasic.Interaction.AppActivate("IntelliCAD");
                    System.Threading.Thread.Sleep(500);
                }
                catch (System.Exception projectError2)
                {
                    Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(projectError2);
                    Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
                }
                return true;
            }

            /// <summary>
            /// Inserts the given file into model space as a block at the origin, with scale 1 on
            /// each axis and rotation 0. It then selects inserts whose block name matches the file
            /// and explodes each one, so the file's contents end up as separate entities in the
            /// active drawing.
            /// </summary>
            public void LoadDxfTodWG_File(string Docfilepath)
            {
                // Splits only on backslashes, so "C:\jobs\site.dwg" gives "site.dwg". A path that
                // uses forward slashes would be kept whole.
                string[] array = Docfilepath.Split(new char[] { '\\' });
                string fileName = array[array.Length - 1];
                // The block name is the file name without its extension, because the CAD
                // application names the inserted block after the file; e.g. "C:\jobs\site.v2.dwg"
                // gives "site.v2".
                string blockName = System.IO.Path.GetFileNameWithoutExtension(fileName);
                // The point is a COM object, so it is created from its class id rather than with a
                // .NET constructor. Its coordinates are set to the origin, which serves as the
                // insertion point.
                global::System.Guid clsid = new global::System.Guid("708C22AB-2ADD-11D3-95E9-006097466B5E");
                global::IntelliCAD.Point point = (global::IntelliCAD.Point)global::Activator.CreateInstance(global::System.Type.GetTypeFromCLSID(clsid));
                point.x = 0.0;
                point.y = 0.0;
                point.z = 0.0;
                ((global::IntelliCAD.IIcadModelSpace)cadApp.ActiveDocument.ModelSpace).InsertBlock(point, Docfilepath, 1.0, 1.0, 1.0, 0.0);
                // Any existing set named "Selection1" is deleted before a new one is added under
                // that name. The name comparison is case-sensitive, and the loop stops at the
                // first match.
                global::System.Collections.IEnumerator enumerator = cadApp.ActiveDocument.SelectionSets.GetEnumerator();
                try
                {
                    while (enumerator.MoveNext())
                    {
                        global::IntelliCAD.SelectionSet selectionSet = (global::IntelliCAD.SelectionSet)enumerator.Current;
                        if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(selectionSet.Name, "Selection1", false) == 0)
                        {
                            selectionSet.Delete();
                            break;
                        }
                    }
                }
                finally
                {
                    // Running Dispose in finally releases the enumerator whether the loop ends by
                    // break, by running out or by an exception.
                    global::System.IDisposable disposable = enumerator as global::System.IDisposable;
                    disposable?.Dispose();
                }
                // The set is added under the name cleared above, so a second import in one session
                // finds that name free.
                global::IntelliCAD.SelectionSet selectionSet2 = cadApp.ActiveDocument.SelectionSets.Add("Selection1");
                // Filter code 2 is the DXF group code for a name, which for inserts is the block
                // name. The set therefore also picks up any earlier inserts of a block with the
                // same name.
                short[] filterType = new short[1] { 2 };
                object[] filterData = new object[1] { blockName };
                ((global::IntelliCAD.IIcadSelectionSet)selectionSet2).Select(global::IntelliCAD.SelectionSetType.vicSelectionSetAll, null, null, filterType, filterData);
                global::System.Threading.Thread.Sleep(1000);
                // Each pass enumerates the set again to reach item i and casts it to BlockInsert,
                // which holds because the filter admits only inserts of that block. With two
                // matches, i runs over 0 and 1; with none, the loop does not run.
                int num2 = selectionSet2.Count - 1;
                for (int i = 0; i <= num2; i++)
                {
                    ((global::IntelliCAD.BlockInsert)global::System.Linq.Enumerable.ElementAtOrDefault(global::System.Linq.Enumerable.Cast<object>(selectionSet2), i)).Explode();
                }
            }

            /// <summary>
            /// Puts every entity of the active drawing into a fresh "Selection1" set and exports
            /// that set in DXF format.
            /// </summary>
            public void exportDwgToDxf(string filepath)
            {
                global::System.Collections.IEnumerator enumerator = cadApp.ActiveDocument.SelectionSets.GetEnumerator();
                try
                {
                    while (enumerator.MoveNext())
                    {
                        global::IntelliCAD.SelectionSet selectionSet = (global::IntelliCAD.SelectionSet)enumerator.Current;
                        if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(selectionSet.Name, "Selection1", false) == 0)
                        {
                            // Deletes through a lookup by name rather than through the enumerated
                            // object; the set removed is the same.
                            cadApp.ActiveDocument.SelectionSets.Item("Selection1").Delete();
                            break;
                        }
                    }
                }
                finally
                {
                    global::System.IDisposable disposable = enumerator as global::System.IDisposable;
                    disposable?.Dispose();
                }
                global::IntelliCAD.SelectionSet selectionSet2 = cadApp.ActiveDocument.SelectionSets.Add("Selection1");
                ((global::IntelliCAD.IIcadSelectionSet)selectionSet2).Select(global::IntelliCAD.SelectionSetType.vicSelectionSetAll, null, null, global::System.Reflection.Missing.Value, global::System.Reflection.Missing.Value);
                // Drops the last four characters on the assumption of a dot plus a three-letter
                // extension. For example, "C:\a\plan.dwg" (13 characters) becomes "C:\a\plan", and
                // Export receives "dxf" as the format separately. A path shorter than four
                // characters makes Substring throw.
                int num = filepath.Length;
                num -= 4;
                string text = filepath.Substring(0, num);
                ((global::IntelliCAD.IIcadDocument)cadApp.ActiveDocument).Export(text, "dxf", selectionSet2);
            }

            /// <summary>
            /// Asks the user for two corners, selects the entities in a crossing window between
            /// them and exports that selection as DXF. Unlike exportDwgToDxf, filePath is passed to
            /// Export unchanged. timeToWaitCad is the pause in milliseconds between steps.
            /// </summary>
            public void exportSelectionDwgToDxf(string filePath, int timeToWaitCad)
            {
                // These initial arrays are replaced at once by the arrays that GetPoint and
                // GetCorner return.
                double[] p = new double[3];
                double[] array = new double[3];
                p = GetPoint("Pick First Point: ");
                global::System.Threading.Thread.Sleep(timeToWaitCad);
                array = GetCorner(p, "Now specify opposite corner...");
                try
                {
                    // If Add throws, the catch treats it as a leftover set of that name: it
                    // deletes that set by name and adds it again, with pauses around the delete.
                    // An error inside the catch propagates to the caller.
                    exportSelectionSet = cadApp.ActiveDocument.SelectionSets.Add("exportSelectionSet");
                }
                catch (System.Exception projectError)
                {
                    Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(projectError);
                    global::System.Threading.Thread.Sleep(timeToWaitCad);
                    cadApp.ActiveDocument.SelectionSets.Item("exportSelectionSet").Delete();
                    global::System.Threading.Thread.Sleep(timeToWaitCad);
                    exportSelectionSet = cadApp.ActiveDocument.SelectionSets.Add("exportSelectionSet");
                    Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
                }
                global::System.Threading.Thread.Sleep(timeToWaitCad);
                ((global::IntelliCAD.IIcadSelectionSet)exportSelectionSet).Select(global::IntelliCAD.SelectionSetType.vicSelectionSetCrossingWindow, cadApp.Library.ConvertArrayToPoint(p, true), cadApp.Library.ConvertArrayToPoint(array, true), global::System.Reflection.Missing.Value, global::System.Reflection.Missing.Value);
                ((global::IntelliCAD.IIcadDocument)cadApp.ActiveDocument).Export(filePath, "dxf", exportSelectionSet);
            }

            /// <summary>
            /// On any error the ref argument keeps whatever value the caller passed in, and no
            /// exception escapes.
            /// </summary>
            public void GetActiveDrawingName(ref string ActiveDrawingName)
            {
                try
                {
                    ActiveDrawingName = cadApp.ActiveDocument.Name;
                }
                catch (System.Exception projectError)
                {
                    Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(projectError);
                    Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
                }
            }

            /// <summary>
            /// Adds single-line text at inpoint with the given height. It then optionally applies a
            /// named alignment, sets the text's own angle and rotates the entity about a base
            /// point, and finally updates the entity.
            /// </summary>
            public void AddText2(string TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0.0, double[] RotateBasePoint = null, double RotateAngle = 0.0)
            {
                // inpoint must hold at least three values (x, y, z); fewer makes the indexing
                // below throw.
                global::System.Guid clsid = new global::System.Guid("708C22A1-2ADD-11D3-95E9-006097466B5E");
                global::IntelliCAD.Point point = (global::IntelliCAD.Point)global::Activator.CreateInstance(global::System.Type.GetTypeFromCLSID(clsid));
                point.x = inpoint[0];
                point.y = inpoint[1];
                point.z = inpoint[2];
                global::IntelliCAD.Text text = cadApp.ActiveDocument.ModelSpace.AddText(TextString, point, textHeight);
                // Alignment names are compared case-sensitively. A name not listed, "default"
                // included, leaves the alignment that AddText gave the text. Each matched branch
                // also sets TextAlignmentPoint to the insertion point, so the aligned text is
                // placed at inpoint.
                if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(alignment, "Center", false) == 0)
                {
                    text.HorizontalAlignment = global::IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                    text.TextAlignmentPoint = point;
                }
                else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(alignment, "MiddleCenter", false) == 0)
                {
                    text.HorizontalAlignment = global::IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentMiddle;
                    text.VerticalAlignment = global::IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    text.TextAlignmentPoint = point;
                }
                else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(alignment, "BottomRight", false) == 0)
                {
                    text.HorizontalAlignment = global::IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                    text.VerticalAlignment = global::IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    text.TextAlignmentPoint = point;
                }
                else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(alignment, "MiddleLeft", false) == 0)
                {
                    text.HorizontalAlignment = global::IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft;
                    text.VerticalAlignment = global::IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    text.TextAlignmentPoint = point;
                }
                else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(alignment, "MiddleRight", false) == 0)
                {
                    text.HorizontalAlignment = global::IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                    text.TextAlignmentPoint = point;
                }
                else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(alignment, "TopCenter", false) == 0)
                {
                    text.HorizontalAlignment = global::IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                    text.TextAlignmentPoint = point;
                }
                else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(alignment, "BottomLeft", false) == 0)
                {
                    text.HorizontalAlignment = global::IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft;
                    text.TextAlignmentPoint = point;
                }
                else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(alignment, "TopRight", false) == 0)
                {
                    text.HorizontalAlignment = global::IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                    text.VerticalAlignment = global::IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    text.TextAlignmentPoint = point;
                }
                else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(alignment, "BottomCenter", false) == 0)
                {
                    text.HorizontalAlignment = global::IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                    text.VerticalAlignment = global::IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop;
                    text.TextAlignmentPoint = point;
                }
                else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(alignment, "BaselineCenter", false) == 0)
                {
                    text.HorizontalAlignment = global::IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                    text.VerticalAlignment = global::IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    text.TextAlignmentPoint = point;
                }
                // Zero skips the assignment and keeps the angle the text was created with.
                if (rotation != 0.0)
                {
                    text.Rotation = rotation;
                }
                // This rotation is separate from the one above, and both can apply.
                // RotateBasePoint defaults to null, so a caller passing a nonzero RotateAngle must
                // also pass a base point with three values, or the indexing below throws.
                if (!(RotateAngle == 0.0))
                {
                    clsid = new global::System.Guid("708C22A1-2ADD-11D3-95E9-006097466B5E");
                    global::IntelliCAD.Point point2 = (global::IntelliCAD.Point)global::Activator.CreateInstance(global::System.Type.GetTypeFromCLSID(clsid));
                    point2.x = RotateBasePoint[0];
                    point2.y = RotateBasePoint[1];
                    point2.z = RotateBasePoint[2];
                    text.Rotate(point2, RotateAngle);
                }
                // Called once after all property changes, so every change made above is applied to
                // the entity together.
                text.Update();
            }

            /// <summary>
            /// Lets the user pick entities and returns a two-item ArrayList: a status string first,
            /// then a List&lt;string&gt; with one encoded entry per line read.
            /// </summary>
            public global::System.Collections.ArrayList SelectBreakLinesForDtm2()
            {
                global::System.Collections.IEnumerator enumerator = cadApp.ActiveDocument.SelectionSets.GetEnumerator();
                try
                {
                    while (enumerator.MoveNext())
                    {
                        global::IntelliCAD.SelectionSet selectionSet = (global::IntelliCAD.SelectionSet)enumerator.Current;
                        if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(selectionSet.Name, "Selection1", false) == 0)
                        {
                            cadApp.ActiveDocument.SelectionSets.Item("Selection1").Delete();
                            break;
                        }
                    }
                }
                finally
                {
                    global::System.IDisposable disposable = enumerator as global::System.IDisposable;
                    disposable?.Dispose();
                }
                global::IntelliCAD.SelectionSet selectionSet2 = cadApp.ActiveDocument.SelectionSets.Add("Selection1");
                Prompt("Select BreakLine Begin from lowest;end at Highest...");
                ((global::IntelliCAD.IIcadSelectionSet)selectionSet2).SelectOnScreen(global::System.Reflection.Missing.Value, global::System.Reflection.Missing.Value);
                // An empty pick returns "selection error" together with an empty list.
                if (selectionSet2.Count == 0)
                {
                    selectionSet2.Clear();
                    return new global::System.Collections.ArrayList
                    {
                        "selection error", new global::System.Collections.Generic.List<string>()
                    };
                }
                global::System.Collections.Generic.List<string> list = new global::System.Collections.Generic.List<string>();
                int num2 = selectionSet2.Count - 1;
                // Lines are read in selection-set order. The first entity that is not a line ends
                // the loop, and the lines read before it are returned with "selection error".
                for (int i = 0; i <= num2; i++)
                {
                    global::IntelliCAD.Entity entity = (global::IntelliCAD.Entity)global::System.Linq.Enumerable.ElementAtOrDefault(global::System.Linq.Enumerable.Cast<object>(selectionSet2), i);
                    // "AcDbLine" is the entity class name reported for line entities. The item is
                    // fetched again below so that it can be cast to Line.
                    if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(entity.EntityName,
                        "AcDbLine", false) == 0)
                    {
                        global::IntelliCAD.Line line = (global::IntelliCAD.Line)global::System.Linq.Enumerable.ElementAtOrDefault(global::System.Linq.Enumerable.Cast<object>(selectionSet2), i);
                        global::IntelliCAD.Point startPoint = line.StartPoint;
                        global::IntelliCAD.Point endPoint = line.EndPoint;
                        // Each line becomes six numbers joined by "?": start x, y, z, then end x,
                        // y, z. For example, a line from (0,0,10) to (5,0,12) gives
                        // "0?0?10?5?0?12".
                        list.Add(Microsoft.VisualBasic.CompilerServices.Conversions.ToString(startPoint.x) + "?" + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(startPoint.y) + "?" + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(startPoint.z) + "?" + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(endPoint.x) + "?" + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(endPoint.y) + "?" + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(endPoint.z));
                        continue;
                    }
                    Prompt("Please Select only Lines...use except key to deselect lines...");
                    myCadUpdate();
                    return new global::System.Collections.ArrayList
                    {
                        "selection error", list
                    };
                }
                return new global::System.Collections.ArrayList
                {
                    "successfully Completed...", list
                };
            }

            public void PurgeDrawing()
            {
                // Removes unreferenced named objects, such as unused blocks and layers, from the
                // active drawing.
                cadApp.ActiveDocument.PurgeAll();
            }

            /// <summary>
            /// Rescales each insert of the block "CWMCompress_Symbol" so that its first attribute
            /// reaches the text height the user enters. It returns a status string in every case.
            /// </summary>
            public string changeLorlefenPointsTextHeight2(bool changePointsTextHeightWait, int timeWaitOrderExecute)
            {
                global::System.Collections.IEnumerator enumerator = cadApp.ActiveDocument.SelectionSets.GetEnumerator();
                try
                {
                    while (enumerator.MoveNext())
                    {
                        global::IntelliCAD.SelectionSet selectionSet = (global::IntelliCAD.SelectionSet)enumerator.Current;
                        if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(selectionSet.Name, "Selection1", false) == 0)
                        {
                            cadApp.ActiveDocument.SelectionSets.Item("Selection1").Delete();
                            break;
                        }
                    }
                }
                finally
                {
                    global::System.IDisposable disposable = enumerator as global::System.IDisposable;
                    disposable?.Dispose();
                }
                global::IntelliCAD.SelectionSet selectionSet2 = cadApp.ActiveDocument.SelectionSets.Add("Selection1");
                short[] filterType = new short[1] { 2 };
                object[] filterData = new object[1] { "CWMCompress_Symbol" };
                ((global::IntelliCAD.IIcadSelectionSet)selectionSet2).Select(global::IntelliCAD.SelectionSetType.vicSelectionSetAll, null, null, filterType, filterData);
                // When no insert of that block is found, the method returns this code string
                // without prompting or scaling anything.
                if (selectionSet2.Count == 0)
                {
                    return "MoreThenOneSymbol_Found";
                }
                string result;
                if (selectionSet2.Count > 0)
                {
                    double real;
                    try
                    {
                        // Entering 0 returns a hint string and scales nothing. An exception from
                        // GetReal returns "number format is wrong".
                        real = GetReal("pleaseEnterDesiredTextHeight:0 is default");
                        if (real == 0.0)
                        {
                            return "exampleHightCascosPlot=0.15";
                        }
                    }
                    catch (System.Exception projectError)
                    {
                        Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(projectError);
                        result = "number format is wrong";
                        Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
                        return result;
                    }
                    int num2 = selectionSet2.Count - 1;
                    for (int i = 0; i <= num2; i++)
                    {
                        global::IntelliCAD.BlockInsert blockInsert = (global::IntelliCAD.BlockInsert)global::System.Linq.Enumerable.ElementAtOrDefault(global::System.Linq.Enumerable.Cast<object>(selectionSet2), i);
                        // The factor is the desired height divided by the current height of
                        // attribute 0. For example, a current height of 0.30 and a desired 0.15
                        // give 0.5, which halves the whole insert about its insertion point, so
                        // the attribute ends at 0.15 and the symbol stays in place.
                        double height = blockInsert.GetAttributes().Item(0).Height;
                        // The optional pause of timeWaitOrderExecute milliseconds runs before each
                        // scale, and only when the flag is true.
                        if (changePointsTextHeightWait)
                        {
                            global::System.Threading.Thread.Sleep(timeWaitOrderExecute);
                        }
                        blockInsert.ScaleEntity(blockInsert.InsertionPoint, real / height);
                    }
                }
                result = "scaleSuccessfullyCompleted";
                return result;
            }

            /// <summary>
            /// Asks the user to pick one entity and appends its coordinates to LineCoords without
            /// clearing it. Returns 1 when a line or lightweight polyline is read, 2 for any other
            /// entity type (nothing is appended) and 3 when any exception occurs.
            /// </summary>
            public int GetLineCoordinates3(ref global::System.Collections.Generic.List<double> LineCoords)
            {
                int result;
                try
                {
                    global::System.Guid clsid = new global::System.Guid("708C22A1-2ADD-11D3-95E9-006097466B5E");
                    global::IntelliCAD.Point point = (global::IntelliCAD.Point)global::Activator.CreateInstance(global::System.Type.GetTypeFromCLSID(clsid));
                    // GetEntity takes a ref object, so the picked entity passes through obj and is
                    // cast back. point receives the pick location, which is not used afterwards.
                    global::IntelliCAD.Entity entity = null;
                    object obj = entity;
                    ((global::IntelliCAD.IIcadUtility)cadApp.ActiveDocument.Utility).GetEntity(ref obj, ref point, "Select a line:");
                    entity = (global::IntelliCAD.Entity)obj;
                    // "AcDbPolyline" is the class name reported for lightweight polylines.
                    if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(entity.EntityName, "AcDbPolyline", false) == 0)
                    {
                        global::IntelliCAD.LWPolyline lWPolyline = (global::IntelliCAD.LWPolyline)(object)entity;
                        // The coordinates come back as a flat array of doubles. UBound gives its
                        // last index, so the loop copies every value.
                        double[] array = (double[])cadApp.Library.ConvertPointsToArray(lWPolyline.Coordinates, false);
                        int num2 = Microsoft.VisualBasic.Information.UBound(array, 1);
                        for (int i = 0; i <= num2; i++)
                        {
                            LineCoords.Add(array[i]);
                        }
                        result = 1;
                    }
                    else if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(entity.EntityName, "AcDbLine", false) == 0)
                    {
                        global::IntelliCAD.Line line = (global::IntelliCAD.Line)(object)entity;
                        global::IntelliCAD.Point startPoint = line.StartPoint;
                        global::IntelliCAD.Point endPoint = line.EndPoint;
                        // Only x and y of each end are appended, four values in all: a line from
                        // (1,2,3) to (4,5,6) adds 1, 2, 4, 5. Both the line and the polyline
                        // branches return 1, so the return value alone does not show which layout
                        // was appended.
                        LineCoords.Add(startPoint.x);
                        LineCoords.Add(startPoint.y);
                        LineCoords.Add(endPoint.x);
                        LineCoords.Add(endPoint.y);
                        result = 1;
                    }
                    else
                    {
                        result = 2;
                    }
                }
                catch (System.Exception projectError)
                {
                    Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(projectError);
                    result = 3;
                    Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
                }
                return result;
            }
        }
    }
}
