/*
 * Drives a running BricsCAD instance over COM and acts on its active document. connect2Cad stores
 * the application object in CadApplication, and the other methods read it, so connect2Cad must
 * succeed before they are called. Those methods import and export DXF, place text in model space,
 * purge the drawing, read line and polyline coordinates, and run selections through named
 * selection sets. A named set is either deleted and recreated when its name is already taken, or
 * given a one-off name and deleted after use. Results come back as status strings, integer codes,
 * or lists filled through ref parameters.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Security.Cryptography.X509Certificates;
using System.Threading;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace bricscad_2023 {
    public partial class bricscad_2023 {

        public partial class Class_CadCommands {

            /// <summary>
            /// Null until connect2Cad succeeds. Methods called before then fail when they
            /// dereference it, and only GetActiveDrawingName swallows that failure.
            /// </summary>
            private BricscadApp.AcadApplication CadApplication;
            private object cadmiss;
            private object uMissing;
            private string LayerNameString;
            private string LayerColorString;

            /// <summary>
            /// Rebuilt by selectEntitiesToExportToKml with one entry per layer of the active
            /// document. The list is cleared at each call, so it holds only the latest snapshot.
            /// </summary>
            private List<mylayer> layerList = new List<mylayer>();
            private List<mylayer> usedLayerList = new List<mylayer>();
            private List<mylwPoliline> PolylinesArrayList = new List<mylwPoliline>();
            private List<myPoint> PointsArrayList = new List<myPoint>();
            private List<my3dPolyline> Lines3dArrayList = new List<my3dPolyline>();
            private List<myLine> LinesArrayList = new List<myLine>();
            private List<myText> TextsArrayList = new List<myText>();
            private List<myMText> MTextsArrayList = new List<myMText>();
            private List<myCircle> CirclesArrayList = new List<myCircle>();
            private List<my3dFace> Face3DArrayList = new List<my3dFace>();
            /// <summary>
            /// Shared between exportDwgToDxf and selectEntitiesToExportToKml. Each of them replaces
            /// it with a freshly added set, so whichever ran last owns the reference.
            /// </summary>
            private BricscadApp.AcadSelectionSet EntitiesSelectionSet;

            public Class_CadCommands() {
                this.cadmiss = "";
                this.uMissing = "";
                this.LayerNameString = "";
                this.LayerColorString = "";
            }

            public bool connect2Cad() {
                try {
                    // Asks COM for the object registered under this ProgID. Any failure here,
                    // including no instance being available, makes the method return false and
                    // leaves CadApplication unchanged.
                    this.CadApplication = (BricscadApp.AcadApplication)Interaction.GetObject(null, "BricscadApp.AcadApplication");
                    this.CadApplication.Visible = true;
                    this.CadApplication.Application.Visible = true;
                } catch (Exception ex) {
                    return false;
                }
                try {
                    // Activation failures are ignored. Once the application object has been
                    // obtained the method reports success whether or not the window came to the
                    // front.
                    this.myAppActivate();
                } catch (Exception ex2) {}
                return true;
            }

            /// <summary>
            /// Imports the file into the active document with no error handling, so a bad path or
            /// unreadable file throws to the caller.
            /// </summary>
            public void LoadDxfTodWG_File(string Docfilepath) {
                double[] array = new double[3];
                array[0] = 0.0;
                array[1] = 0.0;
                array[2] = 0.0;
                // The origin point (0,0,0) and scale 1.0 place the imported geometry at its own
                // coordinates without resizing it.
                this.CadApplication.ActiveDocument.Import(Docfilepath, array, 1.0);
            }

            public void exportDwgToDxf(string filepath) {
                try {
                    // Add throws when a set named "Select_Export" already exists, for example one
                    // left by an earlier call. The catch handles that case.
                    EntitiesSelectionSet = CadApplication.ActiveDocument.SelectionSets.Add("Select_Export");
                } catch (Exception ex) {
                    // The 500 ms pauses around the delete give the CAD side time before the name
                    // is reused. If the second Add still fails, the exception reaches the caller.
                    Thread.Sleep(500);
                    CadApplication.ActiveDocument.SelectionSets.Item("Select_Export").Delete();
                    Thread.Sleep(500);
                    EntitiesSelectionSet = CadApplication.ActiveDocument.SelectionSets.Add("Select_Export");
                }
                ((BricscadApp.IAcadSelectionSet)EntitiesSelectionSet).Select(BricscadDb.AcSelect.acSelectionSetAll, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value);
                // Drops the last four characters, expected to be an extension such as ".dwg", and
                // passes "dxf" separately as the export type. For example "C:\\jobs\\site.dwg"
                // becomes "C:\\jobs\\site". A path shorter than four characters makes Substring
                // throw.
                int num = filepath.Length - 4;
                string file_name = filepath.Substring(0, num);
                CadApplication.ActiveDocument.Export(file_name, "dxf", EntitiesSelectionSet);
            }

            public void exportSelectionDwgToDxf(string filePath, int timeToWaitCad) {
                DateTime now = DateTime.Now;
                // The set name is built from the current time down to milliseconds plus six
                // characters drawn from a 36-character pool. This makes each name unique, so Add
                // does not collide with a set left by an earlier call. The set is deleted after
                // the export.
                string timeStamp = now.ToString("ddMMMyyy@HH-mm-ss~~fff");
                Random random = new Random();
                // Next(0, 35) returns an index from 0 to 34, so each Substring call takes one
                // character that always lies inside the 36-character pool.
                int num = random.Next(0, 35);
                string pool = "AVHICXOZGSB5RE3034M26LQW79NFKTUDPJ18";
                string text3 = pool.Substring(num, 1);
                Microsoft.VisualBasic.VBMath.Randomize();
                int num2 = random.Next(0, 35);
                string text4 = pool.Substring(num2, 1);
                Microsoft.VisualBasic.VBMath.Randomize();
                int num3 = random.Next(0, 35);
                string text5 = pool.Substring(num3, 1);
                Microsoft.VisualBasic.VBMath.Randomize();
                int num4 = random.Next(0, 35);
                string text6 = pool.Substring(num4, 1);
                Microsoft.VisualBasic.VBMath.Randomize();
                int num5 = random.Next(0, 35);
                string text7 = pool.Substring(num5, 1);
                int num6 = random.Next(0, 35);
                string text8 = pool.Substring(num6, 1);
                string longSelectString = timeStamp + text3 + text4 + text5 + text6 + text7 + text8;
                // Add sits outside the try, so if it throws there is no set to delete and the
                // finally block does not run.
                BricscadApp.AcadSelectionSet selectionSet = CadApplication.ActiveDocument.SelectionSets.Add(longSelectString);
                try {
                // Waits the caller-supplied number of milliseconds before the on-screen pick, so
                // the CAD window can be ready for the user.
                Thread.Sleep(timeToWaitCad);
                ((BricscadApp.IAcadSelectionSet)selectionSet).SelectOnScreen(System.Reflection.Missing.Value, System.Reflection.Missing.Value);
                int num7 = filePath.Length - 4;
                string file_name = filePath.Substring(0, num7);
                // Shows the number of picked entities in a modal box. Export does not run until
                // the user dismisses it.
                Interaction.MsgBox(selectionSet.Count, MsgBoxStyle.OkOnly, null);
                CadApplication.ActiveDocument.Export(file_name, "dxf", selectionSet);
                } finally {
                    // Runs even when the selection or the export throws, so the one-off set never
                    // stays in the document.
                    selectionSet.Delete();
                }
            }

            /// <summary>
            /// The ref argument is left as passed in when there is no active document or the lookup
            /// fails, because the exception is swallowed.
            /// </summary>
            public void GetActiveDrawingName(ref string ActiveDrawingName) {
                try {
                    ActiveDrawingName = CadApplication.ActiveDocument.Name;
                } catch (Exception ex) {}
            }

            /// <summary>
            /// alignment is matched case-sensitively against fixed keywords. "default" or any
            /// unrecognised value keeps the text's own alignment with inpoint as its insertion
            /// point. rotation sets the text's angle directly, while RotateAngle then turns the
            /// entity about RotateBasePoint. Either step is skipped when its value is 0.0.
            /// </summary>
            public void AddText2(string TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0.0, double[] RotateBasePoint = null, double RotateAngle = 0.0) {
                BricscadDb.AcadText acadText = CadApplication.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight);
                if (Operators.CompareString(alignment, "default", false) != 0) {
                    // Each recognised keyword sets an alignment and then also sets
                    // TextAlignmentPoint to inpoint. For alignments other than the default left
                    // one, the text is anchored at the alignment point, so setting it keeps the
                    // text at inpoint.
                    if (Operators.CompareString(alignment, "baseline_left", false) == 0) {
                        acadText.Alignment = BricscadDb.AcAlignment.acAlignmentMiddleLeft;
                        acadText.TextAlignmentPoint = inpoint;
                    } else if (Operators.CompareString(alignment, "baseline_center", false) == 0) {
                        acadText.Alignment = BricscadDb.AcAlignment.acAlignmentMiddleCenter;
                        acadText.TextAlignmentPoint = inpoint;
                    } else if (Operators.CompareString(alignment, "baseline_right", false) == 0) {
                        acadText.Alignment = BricscadDb.AcAlignment.acAlignmentMiddleRight;
                        acadText.TextAlignmentPoint = inpoint;
                    } else if (Operators.CompareString(alignment, "baseline_left", false) == 0) {
                        acadText.Alignment = BricscadDb.AcAlignment.acAlignmentMiddleLeft;
                        acadText.TextAlignmentPoint = inpoint;
                    } else if (Operators.CompareString(alignment, "bottom_right", false) == 0) {
                        acadText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentRight;
                        acadText.TextAlignmentPoint = inpoint;
                    } else if (Operators.CompareString(alignment, "bottom_center", false) == 0) {
                        acadText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter;
                        acadText.TextAlignmentPoint = inpoint;
                    } else if (Operators.CompareString(alignment, "bottom_left", false) == 0) {
                        acadText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentLeft;
                        acadText.TextAlignmentPoint = inpoint;
                    } else if (Operators.CompareString(alignment, "middle_right", false) == 0) {
                        acadText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentRight;
                        acadText.VerticalAlignment = BricscadDb.AcVerticalAlignment.acVerticalAlignmentMiddle;
                        acadText.TextAlignmentPoint = inpoint;
                    } else if (Operators.CompareString(alignment, "top_center", false) == 0) {
                        acadText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter;
                        acadText.VerticalAlignment = BricscadDb.AcVerticalAlignment.acVerticalAlignmentTop;
                        acadText.TextAlignmentPoint = inpoint;
                    } else if (Operators.CompareString(alignment, "middle_center", false) == 0) {
                        acadText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter;
                        acadText.VerticalAlignment = BricscadDb.AcVerticalAlignment.acVerticalAlignmentMiddle;
                        acadText.TextAlignmentPoint = inpoint;
                    }
                }
                // This is applied after alignment, so the rotation pivots on the already chosen
                // anchor.
                if (rotation != 0.0) {
                    acadText.Rotation = rotation;
                }
                if (RotateAngle != 0.0) {
                    acadText.Rotate(RotateBasePoint, RotateAngle);
                }
                // Refreshes the display through myCadUpdate so the new text is shown.
                this.myCadUpdate();
            }

            /// <summary>
            /// Returns a two-element ArrayList: a status string first, then a List&lt;string&gt; of
            /// break lines. The status is "não selecionou" when nothing is picked, "erro" at the
            /// first entity that is not a 3D polyline, and "selecionou" when every picked entity is
            /// a 3D polyline.
            /// </summary>
            public ArrayList SelectBreakLinesForDtm2() {
                IEnumerator enumerator = null;
                try {
                    // Clears a leftover set with that name before adding a new one. The set
                    // cleared here is "SelectBreakLines", so the Add below does not collide.
                    enumerator = this.CadApplication.ActiveDocument.SelectionSets.GetEnumerator();
                    while (enumerator.MoveNext()) {
                        BricscadApp.AcadSelectionSet acadSelectionSet = (BricscadApp.AcadSelectionSet)enumerator.Current;
                        if (Operators.CompareString(acadSelectionSet.Name, "SelectBreakLines", false) == 0) {
                            this.CadApplication.ActiveDocument.SelectionSets.Item("SelectBreakLines").Delete();
                            break;
                        }
                    }
                } finally {
                    if (enumerator is IDisposable) {
                        (enumerator as IDisposable).Dispose();
                    }
                }
                // The set is not deleted on return. The next call finds it by name and deletes it
                // before adding a fresh one.
                BricscadApp.AcadSelectionSet acadSelectionSet2 = this.CadApplication.ActiveDocument.SelectionSets.Add("SelectBreakLines");
                this.Prompt("Selecione 3dPolylines para Break Lines:");
                ((BricscadApp.IAcadSelectionSet)acadSelectionSet2).SelectOnScreen(System.Reflection.Missing.Value, System.Reflection.Missing.Value);
                // Short pause after the on-screen pick, before Count is read.
                Thread.Sleep(200);
                ArrayList arrayList = new ArrayList();
                List<string> list = new List<string>();
                string status;
                if (acadSelectionSet2.Count == 0) {
                    acadSelectionSet2.Clear();
                    status = "não selecionou";
                    arrayList.Add(status);
                    arrayList.Add(list);
                    return arrayList;
                }
                int num = acadSelectionSet2.Count - 1;
                int i = 0;
                while (i <= num) {
                    // Each entity is fetched by position with ElementAtOrDefault, which walks the
                    // set from its start for each index.
                    BricscadDb.AcadEntity acadEntity = (BricscadDb.AcadEntity)(((IEnumerable)acadSelectionSet2).Cast<object>().ElementAtOrDefault(i));
                    if (Operators.CompareString(acadEntity.EntityName, "AcDb3dPolyline", false) == 0) {
                        // The first and last vertices of the 3D polyline's coordinates give the
                        // start and end points.
                        double[] coords = (double[])((BricscadDb.Acad3DPolyline)acadEntity).Coordinates;
                        double[] startPoint = new double[]{ coords[0], coords[1], coords[2] };
                        double[] endPoint = new double[]{ coords[coords.Length - 3], coords[coords.Length - 2], coords[coords.Length - 1] };
                        // Builds one line as "x1,y1,z1,x2,y2,z2" using invariant number format, so
                        // the decimal point is always "." whatever the system culture. For a
                        // polyline from (0,0,10.5) to (100,20,12) the entry is
                        // "0,0,10.5,100,20,12".
                        string item = string.Concat(new string[]{
                            Conversions.ToString(startPoint[0], System.Globalization.NumberFormatInfo.InvariantInfo),
                            ",",
                            Conversions.ToString(startPoint[1], System.Globalization.NumberFormatInfo.InvariantInfo),
                            ",",
                            Conversions.ToString(startPoint[2], System.Globalization.NumberFormatInfo.InvariantInfo),
                            ",",
                            Conversions.ToString(endPoint[0], System.Globalization.NumberFormatInfo.InvariantInfo),
                            ",",
                            Conversions.ToString(endPoint[1], System.Globalization.NumberFormatInfo.InvariantInfo),
                            ",",
                            Conversions.ToString(endPoint[2], System.Globalization.NumberFormatInfo.InvariantInfo)
                        });
                        list.Add(item);
                        i = checked(i + 1);
                        continue;
                    } else {
                        this.Prompt("Objeto selecionado incompativel:");
                        this.myCadUpdate();
                        // Returns immediately on the first incompatible entity. The list still
                        // holds the entries collected before it, so callers must check the status
                        // before using the list.
                        status = "erro";
                        arrayList.Add(status);
                        arrayList.Add(list);
                        return arrayList;
                    }
                }
                status = "selecionou";
                arrayList.Add(status);
                arrayList.Add(list);
                return arrayList;
            }

            public void PurgeDrawing() {
                this.CadApplication.ActiveDocument.PurgeAll();
            }

            /// <summary>
            /// Rescales every block reference selected by the filter so that its first attribute
            /// reaches the height the user enters. It returns a status string: "nao selecionou
            /// pontos" when no block matches, "nao selecionou altura de texto" when the entered
            /// height is zero or the prompt fails, and "changedPointsTextHeight" otherwise.
            /// </summary>
            public string changeLorlefenPointsTextHeight2(bool changePointsTextHeightWait, int timeWaitOrderExecute) {
                IEnumerator enumerator = null;
                try{
                    enumerator = this.CadApplication.ActiveDocument.SelectionSets.GetEnumerator();
                    while (enumerator.MoveNext()) {
                        BricscadApp.AcadSelectionSet acadSelectionSet = (BricscadApp.AcadSelectionSet)enumerator.Current;
                        if (Operators.CompareString(acadSelectionSet.Name, "SelectPointsToChangeTextHeight", false) == 0) {
                            this.CadApplication.ActiveDocument.SelectionSets.Item("SelectPointsToChangeTextHeight").Delete();
                            break;
                        }
                    }
                } finally {
                    if (enumerator is IDisposable) {
                        (enumerator as IDisposable).Dispose();
                    }
                }
                BricscadApp.AcadSelectionSet acadSelectionSet2 = this.CadApplication.ActiveDocument.SelectionSets.Add("SelectPointsToChangeTextHeight");
                // DXF group code 2 is the block name, so with the data below the whole-drawing
                // selection keeps only block references named "POINT".
                short[] FilterType = new short[]{
                    2
                };
                object[] FilterData = new object[]{
                    "POINT"
                };
                ((BricscadApp.IAcadSelectionSet)acadSelectionSet2).Select(BricscadDb.AcSelect.acSelectionSetAll, System.Reflection.Missing.Value, System.Reflection.Missing.Value, FilterType, FilterData);
                // Waits the caller-supplied time after the selection before reading its count.
                Thread.Sleep(timeWaitOrderExecute);
                if (acadSelectionSet2.Count == 0) {
                    return "nao selecionou pontos";
                }
                if (acadSelectionSet2.Count > 0) {
                    double real;
                    try {
                        // GetReal prompts the user. Zero is treated the same as a cancelled or
                        // failed prompt, and in both cases nothing is scaled.
                        real = this.GetReal("Entre com a nova altura:");
                        if (real == 0.0) {
                            return "nao selecionou altura de texto";
                        }
                    } catch (Exception ex) {
                        return "nao selecionou altura de texto";
                    }
                    int num2 = acadSelectionSet2.Count - 1;
                    int i = 0;
                    while (i <= num2) {
                        BricscadDb.AcadBlockReference acadBlockReference = (BricscadDb.AcadBlockReference)(((IEnumerable)acadSelectionSet2).Cast<object>().ElementAtOrDefault(i));
                        // Reads the first attribute of the block. A matching block without
                        // attributes makes this index access throw, and the exception reaches the
                        // caller.
                        BricscadDb.AcadAttributeReference acadAttributeReference = (BricscadDb.AcadAttributeReference)NewLateBinding.LateIndexGet(acadBlockReference.GetAttributes(), new object[]{
                            0
                            }, null);
                        double height = acadAttributeReference.Height;
                        // When the flag is set, the method also waits before every entity, not
                        // just once after the selection.
                        if (changePointsTextHeightWait) {
                            Thread.Sleep(timeWaitOrderExecute);
                        }
                        // The whole block is scaled about its insertion point by new height over
                        // current height, so the attribute ends at the requested size. For
                        // example, a current height of 0.5 and an entered 2.0 give a factor of 4.
                        acadBlockReference.ScaleEntity(acadBlockReference.InsertionPoint, real / height);
                        i = checked(i + 1);
                		}
                	}
                this.myCadUpdate();
                return "changedPointsTextHeight";
            }

            /// <summary>
            /// Appends x,y values of the picked entity to LineCoords without clearing it first. It
            /// returns 1 for a lightweight polyline or a line, 2 for any other entity type, and 3
            /// when the pick or any later step throws, such as when the user cancels.
            /// </summary>
            public int GetLineCoordinates3(ref List<double> LineCoords) {
                BricscadDb.AcadEntity acadEntity = null;
                object uMissing;
                int result;
                try {
                    uMissing = RuntimeHelpers.GetObjectValue(Activator.CreateInstance(typeof(object)));
                    BricscadApp.AcadUtility utility = this.CadApplication.ActiveDocument.Utility;
                    object obj = acadEntity;
                    // GetEntity also returns the picked point through the second out argument.
                    // That value goes into the local uMissing, which hides the field of the same
                    // name, and is not used afterwards.
                    utility.GetEntity(out obj, out uMissing, "\nchoose a lwpolyline or a line: ");
                    acadEntity = (BricscadDb.AcadEntity)obj;
                    if (Operators.CompareString(acadEntity.EntityName, "AcDbPolyline", false) == 0) {
                        BricscadDb.AcadLWPolyline acadLWPolyline = (BricscadDb.AcadLWPolyline)acadEntity;
                        object objectValue = RuntimeHelpers.GetObjectValue(acadLWPolyline.Coordinates);
                        // Lightweight polyline coordinates are a flat array of 2D pairs,
                        // x0,y0,x1,y1,..., so they are appended in order up to the array's upper
                        // bound.
                        double[] coordinates = (double[])objectValue;
                        int num2 = Information.UBound(coordinates, 1);
                        int i = 0;
                        while (i <= num2) {
                            LineCoords.Add(coordinates[i]);
                            i = checked(i + 1);
                        }
                        result = 1;
                    } else if (Operators.CompareString(acadEntity.EntityName, "AcDbLine", false) == 0) {
                        BricscadDb.AcadLine acadLine = (BricscadDb.AcadLine)acadEntity;
                        double[] startPoint = (double[])acadLine.StartPoint;
                        double[] endPoint = (double[])acadLine.EndPoint;
                        // Only X and Y of the line's endpoints are added and Z is dropped. This
                        // gives the same x,y pair layout as the polyline path: start then end.
                        LineCoords.Add(startPoint[0]);
                        LineCoords.Add(startPoint[1]);
                        LineCoords.Add(endPoint[0]);
                        LineCoords.Add(endPoint[1]);
                        result = 1;
                    } else {
                        result = 2;
                    }
                } catch (Exception ex2) {
                    result = 3;
                }
                return result;
            }

            /// <summary>
            /// Takes a fresh layer snapshot into layerList, then lets the user pick entities on
            /// screen. The picked entities are left in EntitiesSelectionSet, and nothing is
            /// exported here.
            /// </summary>
            public void selectEntitiesToExportToKml() {
                this.Prompt("V\u00e1 para o cad, selecione as entidades que deseja converter para kml e pressione enter:");
                this.Prompt("\n");
                // layerList is rebuilt on every call. Each layer's name, color index, on/freeze state
                // and lineweight are captured before the user picks the entities.
                layerList.Clear();
                IEnumerator enumerator = null;
                try {
                    enumerator = CadApplication.ActiveDocument.Layers.GetEnumerator();
                    while (enumerator.MoveNext()) {
                        BricscadDb.AcadLayer l = (BricscadDb.AcadLayer)enumerator.Current;
                        mylayer mylayer = new mylayer();
                        mylayer.LayerName = l.Name;
                        // Stores the color as its index number in text form and the lineweight
                        // enum as its integer value in text form, so both are kept as strings.
                        mylayer.LayerColor = l.TrueColor.ColorIndex.ToString();
                        mylayer.LayerOn = l.LayerOn;
                        mylayer.layerFreeze = l.Freeze;
                        mylayer.Layerlineweight = Conversions.ToString((int)l.Lineweight);
                        layerList.Add(mylayer);
                    }
                } finally {
                    if (enumerator is IDisposable) {
                        (enumerator as IDisposable).Dispose();
                    }
                }
                try {
                    EntitiesSelectionSet = CadApplication.ActiveDocument.SelectionSets.Add("SIS_BricsCad-PAR");
                } catch (Exception ex) {
                    // When a leftover "SIS_BricsCad-PAR" set makes Add throw, it is deleted and
                    // recreated. The selection stays in EntitiesSelectionSet for later use.
                    CadApplication.ActiveDocument.SelectionSets.Item("SIS_BricsCad-PAR").Delete();
                    EntitiesSelectionSet = CadApplication.ActiveDocument.SelectionSets.Add("SIS_BricsCad-PAR");
                }
                ((BricscadApp.IAcadSelectionSet)EntitiesSelectionSet).SelectOnScreen(System.Reflection.Missing.Value, System.Reflection.Missing.Value);
            }
        }
    }
}
