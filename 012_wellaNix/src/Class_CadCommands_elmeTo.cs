/*
 * Drives a running IntelliCAD instance over COM: it attaches to the application, then inserts and
 * explodes drawing files, exports whole drawings or windowed selections, places aligned text,
 * collects line coordinates picked on screen, and rescales the attribute text of selected block
 * inserts. Every drawing method works through the pCAD application reference, so connect2Cad must
 * succeed before any of them is called. Most methods first delete a selection set with a fetched
 * name if the document already holds one, then add a fresh set and fill it by filter, by window or
 * by on-screen picking. Results come back as status strings, integer codes or lists built from
 * entity coordinates.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using RuntimeHelper = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk;

namespace wellaNix
{
	[LicenseProvider(typeof(RuntimeLicenseProvider))]
	public partial class wellaNix
	{
        public wellaNix()
        {
        }
        static wellaNix()
        {
            // Validate runs once, on the first use of the type, and throws a LicenseException when
            // the declared provider grants no license, so the outer type is unusable without one.
            LicenseManager.Validate(typeof(wellaNix));
        }
        [LicenseProvider(typeof(RuntimeLicenseProvider))]
        public partial class Class_CadCommands_elmeTo
        {
            /// <summary>
            /// Application reference set only by connect2Cad; every other method dereferences it,
            /// so a call made before a successful connect throws a NullReferenceException.
            /// </summary>
            private IntelliCAD.Application pCAD;
            private IntelliCAD.SelectionSet selectionSetAll;
            private object missing;
            private object NoneValue;
            private string mycademo;
            private string methodDescriptionHash;
            private List<mylayer> layerlist;
            private List<mylayer> unusedLayerlist;
            private List<mylwPoliline> myLWPolilinelist;
            private List<myPoint> myPointlist;
            private List<my3dPolyline> my3dPolylinelist;
            private List<myLine> myLinelist;
            private List<myText> myTextlist;
            private List<myMText> myMTextlist;
            private List<myCircle> myCirclelist;
            private List<my3dFace> my3dFacelist;
            /// <summary>
            /// Selection set shared across calls and replaced on each run of
            /// exportSelectionDwgToDxf.
            /// </summary>
            private IntelliCAD.SelectionSet pSelectionset;
            public Class_CadCommands_elmeTo()
            {
                // Four string fields are filled from the runtime helper, and all entity lists
                // start empty.
                missing = RuntimeHelper.ekyHrWWdEQ(194);
                NoneValue = RuntimeHelper.ekyHrWWdEQ(212);
                mycademo = RuntimeHelper.ekyHrWWdEQ(230);
                methodDescriptionHash = RuntimeHelper.ekyHrWWdEQ(248);
                layerlist = new List<mylayer>();
                unusedLayerlist = new List<mylayer>();
                myLWPolilinelist = new List<mylwPoliline>();
                myPointlist = new List<myPoint>();
                my3dPolylinelist = new List<my3dPolyline>();
                myLinelist = new List<myLine>();
                myTextlist = new List<myText>();
                myMTextlist = new List<myMText>();
                myCirclelist = new List<myCircle>();
                my3dFacelist = new List<my3dFace>();
            }
            /// <summary>
            /// Attaches to an already running instance instead of starting a new one, and returns
            /// false only when that attach fails.
            /// </summary>
            public bool connect2Cad()
            {
                bool result;
                try
                {
                    // With a null path, GetObject looks for a live COM object of the given class;
                    // if no instance is running it throws, and the catch below turns that into a
                    // false result.
                    this.pCAD = (IntelliCAD.Application)Interaction.GetObject(null, RuntimeHelper.ekyHrWWdEQ(266));
                    this.pCAD.Visible = true;
                }
                catch (Exception ex)
                {
                    // SetProjectError and ClearProjectError mirror the Visual Basic Err object, so
                    // the exception is recorded and then dropped.
                    ProjectData.SetProjectError(ex);
                    result = false;
                    ProjectData.ClearProjectError();
                    return result;
                }
                try
                {
                    // Bringing the window to the front is best effort: a failure here is swallowed
                    // and the method still returns true.
                    Interaction.AppActivate(RuntimeHelper.ekyHrWWdEQ(302));
                    // Half a second of pause lets the activated window settle before the caller
                    // sends further commands.
                    Thread.Sleep(500);
                }
                catch (Exception projectError)
                {
                    ProjectData.SetProjectError(projectError);
                    ProjectData.ClearProjectError();
                }
                result = true;
                return result;
            }
            /// <summary>
            /// Inserts a whole file as a block at the origin and then explodes every insert of that
            /// block, so its entities end up directly in model space.
            /// </summary>
            public void LoadDxfTodWG_File(string Docfilepath)
            {
                // The method does nothing when the helper call returns true.
                if (RuntimeHelper.eWVHxdvdya(4))
                {
                    return;
                }
                // Splitting on backslashes keeps only the last path segment; a path with no
                // backslash yields a single element holding the whole string.
                string[] array = Docfilepath.Split(new char[]
                {
                    '\\'
                });
                // The block name is the file name without its extension. For example,
                // "C:\work\site.v2.dxf" gives "site.v2".
                string blockName = System.IO.Path.GetFileNameWithoutExtension(array[checked(array.Length - 1)]);
                // The point object is created from a CLSID held in a fetched string and then set
                // to the origin.
                IntelliCAD.Point point = (IntelliCAD.Point)Activator.CreateInstance(Marshal.GetTypeFromCLSID(new Guid(RuntimeHelper.ekyHrWWdEQ(318))));
                point.x = 0.0;
                point.y = 0.0;
                point.z = 0.0;
                // Unit scale on all three axes and zero rotation place the file's content at its
                // own coordinates.
                this.pCAD.ActiveDocument.ModelSpace.InsertBlock(point, Docfilepath, 1.0, 1.0, 1.0, 0.0);
                // An older selection set matching the fetched name is deleted first, so the Add
                // call below does not meet a set already in the document.
                IEnumerator enumerator = this.pCAD.ActiveDocument.SelectionSets.GetEnumerator();
                try
                {
                    while (enumerator.MoveNext())
                    {
                        object obj = enumerator.Current;
                        IntelliCAD.SelectionSet selectionSet = (IntelliCAD.SelectionSet)obj;
                        if (Operators.CompareString(selectionSet.Name, RuntimeHelper.ekyHrWWdEQ(394), false) == 0)
                        {
                            selectionSet.Delete();
                            break;
                        }
                    }
                }
                finally
                {
                    // The COM enumerator is disposed only when it implements IDisposable.
                    IDisposable disposable = enumerator as IDisposable;
                    if (disposable != null)
                    {
                        disposable.Dispose();
                    }
                }
                IntelliCAD.SelectionSet loadedSet = this.pCAD.ActiveDocument.SelectionSets.Add(RuntimeHelper.ekyHrWWdEQ(412));
                short[] filterType = new short[1];
                object[] filterData = new object[1];
                // Group code 2 in the DXF filter scheme is the name field, which for inserts holds
                // the block name, so only inserts of the block just loaded are selected.
                filterType[0] = 2;
                filterData[0] = blockName;
                loadedSet.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, null, null, filterType, filterData);
                // The one-second pause gives the application time to finish the selection before
                // Count is read.
                Thread.Sleep(1000);
                int num = 0;
                // The upper bound is fixed before the loop; an empty set gives -1 and the loop
                // body never runs.
                int num2 = checked(loadedSet.Count - 1);
                while (num <= num2)
                {
                    ((IntelliCAD.BlockInsert)Enumerable.ElementAtOrDefault<object>(Enumerable.Cast<object>(loadedSet), num)).Explode();
                    num = checked(num + 1);
                }
            }
            /// <summary>
            /// Exports every entity in the active drawing, using the given path minus its last four
            /// characters as the output name.
            /// </summary>
            public void exportDwgToDxf(string filepath)
            {
                // The method returns without exporting when the helper call returns true.
                if (RuntimeHelper.eWVHxdvdya(8))
                {
                    return;
                }
                IEnumerator enumerator = this.pCAD.ActiveDocument.SelectionSets.GetEnumerator();
                try
                {
                    while (enumerator.MoveNext())
                    {
                        // The loop compares one fetched name but deletes the set found under a
                        // second fetched name, then stops at the first match.
                        if (Operators.CompareString(((IntelliCAD.SelectionSet)enumerator.Current).Name, RuntimeHelper.ekyHrWWdEQ(430), false) == 0)
                        {
                            this.pCAD.ActiveDocument.SelectionSets.Item(RuntimeHelper.ekyHrWWdEQ(472)).Delete();
                            break;
                        }
                    }
                }
                finally
                {
                    IDisposable disposable = enumerator as IDisposable;
                    if (disposable != null)
                    {
                        disposable.Dispose();
                    }
                }
                IntelliCAD.SelectionSet selection = this.pCAD.ActiveDocument.SelectionSets.Add(RuntimeHelper.ekyHrWWdEQ(514));
                // Missing.Value for both filter arguments selects all entities with no filter.
                selection.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, null, null, Missing.Value, Missing.Value);
                // Four characters are cut from the end, for example "C:\out\plan.dxf" becomes
                // "C:\out\plan"; a path shorter than four characters gives a negative length and
                // Substring throws.
                int num = filepath.Length;
                num = checked(num - 4);
                string fileName = filepath.Substring(0, num);
                // The export format is passed as a fetched string, and the selection limits what
                // is written.
                this.pCAD.ActiveDocument.Export(fileName, RuntimeHelper.ekyHrWWdEQ(556), selection);
            }
            /// <summary>
            /// Asks the user for two corners, selects everything crossing that window and exports
            /// it to the given path.
            /// </summary>
            public void exportSelectionDwgToDxf(string filePath, int timeToWaitCad)
            {
                // Nothing happens when the helper call returns true.
                if (RuntimeHelper.eWVHxdvdya(12))
                {
                    return;
                }
                double[] firstPoint = new double[3];
                double[] secondPoint = new double[3];
                // GetPoint and GetCorner prompt in the drawing; the pause between them is the
                // caller-supplied time in milliseconds.
                firstPoint = this.GetPoint(RuntimeHelper.ekyHrWWdEQ(566));
                Thread.Sleep(timeToWaitCad);
                secondPoint = this.GetCorner(firstPoint, RuntimeHelper.ekyHrWWdEQ(620));
                try
                {
                    // If adding the set throws, the catch deletes the set under a fetched name,
                    // with pauses before and after, and adds it again; a second failure there is
                    // not caught.
                    this.pSelectionset = this.pCAD.ActiveDocument.SelectionSets.Add(RuntimeHelper.ekyHrWWdEQ(672));
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    Thread.Sleep(timeToWaitCad);
                    this.pCAD.ActiveDocument.SelectionSets.Item(RuntimeHelper.ekyHrWWdEQ(712)).Delete();
                    Thread.Sleep(timeToWaitCad);
                    this.pSelectionset = this.pCAD.ActiveDocument.SelectionSets.Add(RuntimeHelper.ekyHrWWdEQ(752));
                    ProjectData.ClearProjectError();
                }
                Thread.Sleep(timeToWaitCad);
                // Both corner arrays are turned into point objects, and a crossing window also
                // takes entities that only touch the rectangle.
                this.pSelectionset.Select(IntelliCAD.SelectionSetType.vicSelectionSetCrossingWindow, this.pCAD.Library.ConvertArrayToPoint(firstPoint, true), this.pCAD.Library.ConvertArrayToPoint(secondPoint, true), Missing.Value, Missing.Value);
                this.pCAD.ActiveDocument.Export(filePath, RuntimeHelper.ekyHrWWdEQ(792), this.pSelectionset);
            }
            /// <summary>
            /// Writes the active document's name into the ref argument; on any exception the
            /// argument keeps the value the caller passed in.
            /// </summary>
            public void GetActiveDrawingName(ref string ActiveDrawingName)
            {
                try
                {
                    ActiveDrawingName = this.pCAD.ActiveDocument.Name;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    ProjectData.ClearProjectError();
                }
            }
            /// <summary>
            /// Adds a single-line text at inpoint, optionally sets alignment, its own rotation and
            /// a rotation about a base point, then redraws it.
            /// </summary>
            public void AddText2(string TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0.0, double[] RotateBasePoint = null, double RotateAngle = 0.0)
            {
                // The call does nothing when the helper returns true.
                if (RuntimeHelper.eWVHxdvdya(16))
                {
                    return;
                }
                // inpoint must hold at least three values, x, y and z, or the indexing throws.
                IntelliCAD.Point point = (IntelliCAD.Point)Activator.CreateInstance(Marshal.GetTypeFromCLSID(new Guid(RuntimeHelper.ekyHrWWdEQ(802))));
                point.x = inpoint[0];
                point.y = inpoint[1];
                point.z = inpoint[2];
                IntelliCAD.Text text = (IntelliCAD.Text)this.pCAD.ActiveDocument.ModelSpace.AddText(TextString, point, textHeight);
                // The alignment string is compared case-sensitively against fetched names; when
                // none matches, the text keeps the alignment AddText gave it, which is what the
                // "default" argument value yields unless a fetched name equals it.
                if (Operators.CompareString(alignment, RuntimeHelper.ekyHrWWdEQ(896), false) == 0)
                {
                    text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                    // Once the alignment differs from left-baseline, the alignment point decides
                    // the position, so it is set to the insertion point to keep the text where it
                    // was asked for.
                    text.TextAlignmentPoint = point;
                }
                else if (Operators.CompareString(alignment, RuntimeHelper.ekyHrWWdEQ(912), false) == 0)
                {
                    text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentMiddle;
                    text.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    text.TextAlignmentPoint = point;
                }
                else if (Operators.CompareString(alignment, RuntimeHelper.ekyHrWWdEQ(940), false) == 0)
                {
                    text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                    text.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    text.TextAlignmentPoint = point;
                }
                else if (Operators.CompareString(alignment, RuntimeHelper.ekyHrWWdEQ(966), false) == 0)
                {
                    text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft;
                    text.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    text.TextAlignmentPoint = point;
                }
                else if (Operators.CompareString(alignment, RuntimeHelper.ekyHrWWdEQ(990), false) == 0)
                {
                    text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                    text.TextAlignmentPoint = point;
                }
                else if (Operators.CompareString(alignment, RuntimeHelper.ekyHrWWdEQ(1024), false) == 0)
                {
                    text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                    text.TextAlignmentPoint = point;
                }
                else if (Operators.CompareString(alignment, RuntimeHelper.ekyHrWWdEQ(1060), false) == 0)
                {
                    text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft;
                    text.TextAlignmentPoint = point;
                }
                else if (Operators.CompareString(alignment, RuntimeHelper.ekyHrWWdEQ(1092), false) == 0)
                {
                    text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                    text.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    text.TextAlignmentPoint = point;
                }
                else if (Operators.CompareString(alignment, RuntimeHelper.ekyHrWWdEQ(1152), false) == 0)
                {
                    text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                    text.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop;
                    text.TextAlignmentPoint = point;
                }
                else if (Operators.CompareString(alignment, RuntimeHelper.ekyHrWWdEQ(1210), false) == 0)
                {
                    text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                    text.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    text.TextAlignmentPoint = point;
                }
                // Zero counts as no rotation, so the Rotation property stays as created.
                if (rotation != 0.0)
                {
                    text.Rotation = rotation;
                }
                // A non-zero RotateAngle requires RotateBasePoint with three values; a null array
                // throws a NullReferenceException here.
                if (RotateAngle != 0.0)
                {
                    IntelliCAD.Point point2 = (IntelliCAD.Point)Activator.CreateInstance(Marshal.GetTypeFromCLSID(new Guid(RuntimeHelper.ekyHrWWdEQ(1274))));
                    point2.x = RotateBasePoint[0];
                    point2.y = RotateBasePoint[1];
                    point2.z = RotateBasePoint[2];
                    text.Rotate(point2, RotateAngle);
                }
                // Update makes the alignment and rotation changes visible in the drawing.
                text.Update();
            }
            /// <summary>
            /// Lets the user pick entities and returns an ArrayList of two items: a status string
            /// at index 0 and a List&lt;string&gt; of line coordinates at index 1.
            /// </summary>
            public ArrayList SelectBreakLinesForDtm2()
            {
                List<string> list = new List<string>();
                string status;
                ArrayList result = new ArrayList();
                IEnumerator enumerator = this.pCAD.ActiveDocument.SelectionSets.GetEnumerator();
                IntelliCAD.SelectionSet selectionSet;
                try
                {
                    while (enumerator.MoveNext())
                    {
                        selectionSet = (IntelliCAD.SelectionSet)enumerator.Current;
                        if (Operators.CompareString(selectionSet.Name, RuntimeHelper.ekyHrWWdEQ(1350), false) == 0)
                        {
                            this.pCAD.ActiveDocument.SelectionSets.Item(RuntimeHelper.ekyHrWWdEQ(1374)).Delete();
                            break;
                        }
                    }
                }
                finally
                {
                    IDisposable disposable = enumerator as IDisposable;
                    if (disposable != null)
                    {
                        disposable.Dispose();
                    }
                }
                selectionSet = this.pCAD.ActiveDocument.SelectionSets.Add(RuntimeHelper.ekyHrWWdEQ(1398));
                this.Prompt(RuntimeHelper.ekyHrWWdEQ(1422));
                // SelectOnScreen waits for the user's pick before the count is read.
                selectionSet.SelectOnScreen(Missing.Value, Missing.Value);
                ArrayList result2;
                // An empty pick returns at once with a status and an empty list.
                if (selectionSet.Count == 0)
                {
                    selectionSet.Clear();
                    status = RuntimeHelper.ekyHrWWdEQ(1482);
                    result.Add(status);
                    result.Add(list);
                    result2 = result;
                }
                else
                {
                    int num = 0;
                    IntelliCAD.Line line;
                    while (num <= checked(selectionSet.Count - 1))
                    {
                        // Each entity's EntityName must equal a fetched type name; only then is it
                        // cast to Line and its coordinates recorded.
                        if (Operators.CompareString(((IntelliCAD.Entity)Enumerable.ElementAtOrDefault<object>(Enumerable.Cast<object>(selectionSet), num)).EntityName, RuntimeHelper.ekyHrWWdEQ(1494), false) == 0)
                        {
                            line = (IntelliCAD.Line)Enumerable.ElementAtOrDefault<object>(Enumerable.Cast<object>(selectionSet), num);
                            IntelliCAD.Point startPoint = line.StartPoint;
                            IntelliCAD.Point endPoint = line.EndPoint;
                            // Each entry is the six coordinates, start x, y, z then end x, y, z,
                            // joined by fetched separator strings, in the picking order of the
                            // set.
                            string item2 = Conversions.ToString(startPoint.x) + RuntimeHelper.ekyHrWWdEQ(1506) + Conversions.ToString(startPoint.y) + RuntimeHelper.ekyHrWWdEQ(1512) + Conversions.ToString(startPoint.z) + RuntimeHelper.ekyHrWWdEQ(1518) + Conversions.ToString(endPoint.x) + RuntimeHelper.ekyHrWWdEQ(1524) + Conversions.ToString(endPoint.y) + RuntimeHelper.ekyHrWWdEQ(1530) + Conversions.ToString(endPoint.z);
                            list.Add(item2);
                            // The index grows only on a match, since any other entity leaves the
                            // loop through the return below.
                            num = checked(num + 1);
                        }
                        else
                        {
                            // On the first entity that fails the name check the method prompts,
                            // refreshes and returns with the lines gathered so far; with three
                            // picks where the second fails, the list holds one entry.
                            this.Prompt(RuntimeHelper.ekyHrWWdEQ(1536));
                            this.myCadUpdate();
                            status = RuntimeHelper.ekyHrWWdEQ(1544);
                            result.Add(status);
                            result.Add(list);
                            result2 = result;
                            return result2;
                        }
                    }
                    status = RuntimeHelper.ekyHrWWdEQ(1562);
                    result.Add(status);
                    result.Add(list);
                    result2 = result;
                }
                return result2;
            }
            /// <summary>
            /// Purges unused named objects from the active document in one call.
            /// </summary>
            public void PurgeDrawing()
            {
                this.pCAD.ActiveDocument.PurgeAll();
            }
            /// <summary>
            /// Rescales the selected block inserts so that the height of each one's first attribute
            /// becomes a value the user enters, and returns a status string.
            /// </summary>
            public string changeLorlefenPointsTextHeight2(bool changePointsTextHeightWait, int timeWaitOrderExecute)
            {
                IEnumerator enumerator = this.pCAD.ActiveDocument.SelectionSets.GetEnumerator();
                try
                {
                    while (enumerator.MoveNext())
                    {
                        if (Operators.CompareString(((IntelliCAD.SelectionSet)enumerator.Current).Name, RuntimeHelper.ekyHrWWdEQ(1574), false) == 0)
                        {
                            this.pCAD.ActiveDocument.SelectionSets.Item(RuntimeHelper.ekyHrWWdEQ(1592)).Delete();
                            break;
                        }
                    }
                }
                finally
                {
                    IDisposable disposable = enumerator as IDisposable;
                    if (disposable != null)
                    {
                        disposable.Dispose();
                    }
                }
                IntelliCAD.SelectionSet selectionSet = this.pCAD.ActiveDocument.SelectionSets.Add(RuntimeHelper.ekyHrWWdEQ(1610));
                short[] filterType = new short[1];
                object[] filterData = new object[1];
                filterType[0] = 2;
                // Group code 2 with a fetched block name limits the selection to inserts of that
                // block.
                filterData[0] = RuntimeHelper.ekyHrWWdEQ(1628);
                selectionSet.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, null, null, filterType, filterData);
                string result;
                if (selectionSet.Count == 0)
                {
                    // No matching inserts means the user is never asked for a height.
                    result = RuntimeHelper.ekyHrWWdEQ(1650);
                }
                else
                {
                    if (selectionSet.Count > 0)
                    {
                        double real;
                        try
                        {
                            // A height of 0 stops early with its own status, and an exception from
                            // the prompt returns another status, so no scaling happens in either
                            // case.
                            real = this.GetReal(RuntimeHelper.ekyHrWWdEQ(1732));
                            if (real == 0.0)
                            {
                                result = RuntimeHelper.ekyHrWWdEQ(1806);
                                return result;
                            }
                        }
                        catch (Exception ex)
                        {
                            ProjectData.SetProjectError(ex);
                            result = RuntimeHelper.ekyHrWWdEQ(1850);
                            ProjectData.ClearProjectError();
                            return result;
                        }
                        int num = 0;
                        while (num <= checked(selectionSet.Count - 1))
                        {
                            // Each selected object must be a BlockInsert with at least one
                            // attribute; otherwise the cast or Item(0) throws, and nothing in this
                            // loop catches it.
                            IntelliCAD.BlockInsert blockInsert = (IntelliCAD.BlockInsert)Enumerable.ElementAtOrDefault<object>(Enumerable.Cast<object>(selectionSet), num);
                            double height = blockInsert.GetAttributes().Item(0).Height;
                            if (changePointsTextHeightWait)
                            {
                                // When the flag is set, the caller's delay in milliseconds is
                                // waited before each scaling step.
                                Thread.Sleep(timeWaitOrderExecute);
                            }
                            // The factor is target over current height, scaled about the insertion
                            // point so the insert stays in place; for height 0.5 and target 2.0
                            // the factor is 4, and a current height of 0 gives an infinite double
                            // factor.
                            blockInsert.ScaleEntity(blockInsert.InsertionPoint, real / height);
                            num = checked(num + 1);
                        }
                    }
                    result = RuntimeHelper.ekyHrWWdEQ(1894);
                }
                return result;
            }
            /// <summary>
            /// Lets the user pick one entity and appends its coordinates to LineCoords, returning 1
            /// when coordinates were added, 2 for any other entity type and 3 when an exception was
            /// thrown.
            /// </summary>
            public int GetLineCoordinates3(ref List<double> LineCoords)
            {
                int result;
                try
                {
                    IntelliCAD.Point point = (IntelliCAD.Point)Activator.CreateInstance(Marshal.GetTypeFromCLSID(new Guid(RuntimeHelper.ekyHrWWdEQ(1988))));
                    IntelliCAD.Utility utility = this.pCAD.ActiveDocument.Utility;
                    object entity = null;
                    // GetEntity fills both the picked entity and the pick point through its ref
                    // arguments.
                    utility.GetEntity(ref entity, ref point, RuntimeHelper.ekyHrWWdEQ(2064));
                    IntelliCAD.Entity entity2 = (IntelliCAD.Entity)entity;
                    // The entity type is decided by comparing EntityName with fetched names,
                    // checked in order.
                    if (Operators.CompareString(entity2.EntityName, RuntimeHelper.ekyHrWWdEQ(2100), false) == 0)
                    {
                        IntelliCAD.LWPolyline lwpolyline = (IntelliCAD.LWPolyline)entity2;
                        // The vertex coordinates come back as a flat double array that is appended
                        // in order; the list is added to and never cleared.
                        double[] array = (double[])this.pCAD.Library.ConvertPointsToArray(lwpolyline.Coordinates, false);
                        int num = 0;
                        // UBound returns the last valid index, so the loop covers every element up
                        // to and including it.
                        int num2 = Information.UBound(array, 1);
                        while (num <= num2)
                        {
                            LineCoords.Add(array[num]);
                            num = checked(num + 1);
                        }
                        result = 1;
                    }
                    else if (Operators.CompareString(entity2.EntityName, RuntimeHelper.ekyHrWWdEQ(2142), false) == 0)
                    {
                        IntelliCAD.Line line = (IntelliCAD.Line)entity2;
                        IntelliCAD.Point startPoint = line.StartPoint;
                        IntelliCAD.Point endPoint = line.EndPoint;
                        // Only x and y of each end are added, so a line always contributes exactly
                        // four values and its z values are dropped.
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
                catch (Exception ex)
                {
                    // Any exception, including a null LineCoords, ends here and gives code 3.
                    ProjectData.SetProjectError(ex);
                    result = 3;
                    ProjectData.ClearProjectError();
                }
                return result;
            }
        }
    }
}
