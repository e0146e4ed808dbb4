/*
 * Drives a running IntelliCAD instance over COM. It inserts a drawing file as a block and explodes
 * it, exports the whole drawing or a window selection to DXF, and places aligned or rotated text.
 * It also reads line endpoints from an on-screen selection, rescales "DCADPT" point blocks by a
 * typed text height, and returns the coordinates of a picked line or polyline. connect2Cad has to
 * succeed first, because every other method works through the application handle it stores. Three
 * methods share the selection set name in selectionSetName: each deletes any set already holding
 * that name and then adds a fresh one.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Linq;
using Microsoft.VisualBasic;
using System.Runtime.InteropServices;
using System.Threading;
using IntelliCAD;
using System.Reflection;

namespace pelvodex2025
{
    public partial class pelvodex2025_x64
    {
        public pelvodex2025_x64()
        {
        }

        public partial class Class_CadCommands_Pelvodex
        {
            /// <summary>
            /// COM handle to the running application, assigned only by connect2Cad; until then
            /// every method that reads intelli.ActiveDocument throws a NullReferenceException,
            /// which only GetActiveDrawingName swallows.
            /// </summary>
            private IntelliCAD.Application intelli;
            private IntelliCAD.SelectionSet intelliSelectionSet;

            private object missing;
            private object objFalse;
            /// <summary>
            /// Set name shared by LoadDxfTodWG_File, SelectBreakLinesForDtm2 and
            /// changeLorlefenPointsTextHeight2; each removes an existing set of this name before
            /// calling Add, so Add always gets a free name.
            /// </summary>
            private string selectionSetName;
            private string ExpectedVersion;

            List<mylayer> mylayerList;
            List<mylayer> mylayerList_del;
            List<mylwPoliline> mylwPolylineList;
            List<myPoint> myPointList;
            List<my3dPolyline> my3dPolylineList;
            List<myLine> myLineList;
            List<myText> myTextList;
            List<myMText> myMTextList;
            List<myCircle> myCircleList;
            List<my3dFace> my3dFaceList;

            /// <summary>
            /// Kept as a field, so the "ExportSelection" set from one export is still in the
            /// document on the next call, which is why exportSelectionDwgToDxf retries Add after
            /// deleting it.
            /// </summary>
            private IntelliCAD.SelectionSet exportSelectionSet;

            /// <summary>
            /// Every list starts empty and the selection set name is fixed here; nothing in this
            /// constructor touches the CAD application.
            /// </summary>
            public Class_CadCommands_Pelvodex()
            {
                missing = Type.Missing;
                objFalse = false;
                selectionSetName = "ACAD";
                ExpectedVersion = "20.2";
                mylayerList = new List<mylayer>();
                mylayerList_del = new List<mylayer>();
                mylwPolylineList = new List<mylwPoliline>();
                myPointList = new List<myPoint>();
                my3dPolylineList = new List<my3dPolyline>();
                myLineList = new List<myLine>();
                myTextList = new List<myText>();
                myMTextList = new List<myMText>();
                myCircleList = new List<myCircle>();
                my3dFaceList = new List<my3dFace>();
            }

            /// <summary>
            /// Interaction.GetObject with a null path and a class name attaches to an already
            /// running instance rather than starting one, so this returns false when IntelliCAD is
            /// not open. Bringing the window to the front is best effort: a failure there is
            /// ignored and the method still reports true.
            /// </summary>
            public bool connect2Cad()
            {
                try
                {
                    intelli = (IntelliCAD.Application)Interaction.GetObject(null, "IntelliCAD.Application");   // GetObject
                    intelli.Visible = true;
                }
                catch (Exception ex)
                {
                    return false;
                }

                try
                {
                    Interaction.AppActivate("IntelliCAD");
                    Thread.Sleep(500);
                }
                catch (Exception ex)
                {
                }

                return true;
            }

            /// <summary>
            /// Inserts the file at the origin, then explodes every block insert in the drawing
            /// whose block name equals the file's base name, including any insert of that name that
            /// was already there. Example: "C:\data\site.dwg" is inserted and every "site" insert
            /// is exploded.
            /// </summary>
            public void LoadDxfTodWG_File(String Docfilepath)
            {
                string[] parts = Docfilepath.Split('\\');
                string FileName = System.IO.Path.GetFileNameWithoutExtension(parts[parts.Length - 1]);

                // A COM point object created from its class id, since the insertion point has to
                // be passed as this type rather than a plain array.
                IntelliCAD.Point oPoint = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("{2F35DFE0-BA54-11CF-9DA5-00AA0062F248}")));
                {
                    oPoint.x = 0;
                    oPoint.y = 0;
                    oPoint.z = 0;
                }

                // Insertion at (0,0,0) with unit scale on all three axes and no rotation, so the
                // exploded entities keep the file's own coordinates.
                intelli.ActiveDocument.ModelSpace.InsertBlock(oPoint, Docfilepath, 1, 1, 1, 0);


                // Only the first set with a matching name is deleted; the loop stops there,
                // because a document holds at most one set per name.
                foreach(IntelliCAD.SelectionSet selection_Current in intelli.ActiveDocument.SelectionSets)
                {
                    if (selection_Current.Name == selectionSetName)
                    {
                        selection_Current.Delete();
                        break;
                    }
                }

                IntelliCAD.SelectionSet oSS = intelli.ActiveDocument.SelectionSets.Add(selectionSetName);

                // Group code 2 filters on block name. The insert is matched by the file name with
                // no folder and no extension. For example, "C:\x\site.v2.dwg" gives "site.v2",
                // because the name is cut at its last dot.
                short[] DXFCode1 = new short[] { 2 };
                
                object[] selValue = new object[] { FileName };
                // The All mode with null corners scans the whole drawing, narrowed only by the
                // block name filter.
                oSS.Select(SelectionSetType.vicSelectionSetAll, null, null, DXFCode1, selValue);

                // One-second pause before Count and the items are read.
                Thread.Sleep(1000);

                // Each pass re-enumerates the set through Cast and ElementAtOrDefault to reach
                // item i; the cast assumes every match is a block insert, and a non-insert match
                // would throw InvalidCastException.
                for (int i = 0; i <= oSS.Count - 1; i++)
                {
                    ((IntelliCAD.BlockInsert)oSS.Cast<object>().ElementAtOrDefault(i)).Explode();
                }
            }

            /// <summary>
            /// Writes the whole active document to DXF; the null selection set means no entity
            /// filtering.
            /// </summary>
            public void exportDwgToDxf(String filepath)
            {
                string NamePerfil = intelli.ActiveDocument.Name;
                intelli.ActiveDocument.Export(filepath, "DXF", null);  
            }

            /// <summary>
            /// Asks the user for two corners, then exports only the entities inside or crossing
            /// that rectangle. timeToWaitCad is in milliseconds and is slept between each CAD step,
            /// so larger values slow the export but space out the calls.
            /// </summary>
            public void exportSelectionDwgToDxf(String filePath, int timeToWaitCad)
            {
                double[] firstPoint = new double[3];
                double[] secondPoint = new double[3];
               
                firstPoint = GetPoint("/Select the first corner for the selection window: ");

                Thread.Sleep(timeToWaitCad);

                secondPoint = GetCorner(firstPoint, "/Select the second corner for the selection window: ");


                try
                {
                    // Add throws when a set named "ExportSelection" still exists from an earlier
                    // export; the catch deletes that set and adds it again, so a second failure is
                    // not caught.
                    exportSelectionSet = intelli.ActiveDocument.SelectionSets.Add("ExportSelection");
                }
                catch (Exception err)
                {
                    Thread.Sleep(timeToWaitCad);

                    intelli.ActiveDocument.SelectionSets.Item("ExportSelection").Delete();

                    Thread.Sleep(timeToWaitCad);

                    exportSelectionSet = intelli.ActiveDocument.SelectionSets.Add("ExportSelection");
                }

                Thread.Sleep(timeToWaitCad);


                // The corner arrays are turned into COM points; Missing.Value for both filter
                // arguments means no group code filter, so every entity type in the window is
                // taken.
                exportSelectionSet.Select(SelectionSetType.vicSelectionSetCrossingWindow,
                                            intelli.Library.ConvertArrayToPoint(firstPoint, true),
                                            intelli.Library.ConvertArrayToPoint(secondPoint, true),
                                            System.Reflection.Missing.Value, System.Reflection.Missing.Value);

                // Only the entities in the crossing-window set are written to the DXF file.
                intelli.ActiveDocument.Export(filePath, "DXF", exportSelectionSet);
            }

            /// <summary>
            /// On any failure, including no connection, the ref argument keeps whatever value the
            /// caller passed in.
            /// </summary>
            public void GetActiveDrawingName(ref String ActiveDrawingName)
            {
               try
               {
                    ActiveDrawingName = intelli.ActiveDocument.Name;
               }
               catch(Exception ex)
               {

               }
            }  

            /// <summary>
            /// inpoint needs at least three elements (x, y, z). Text is created at inpoint with
            /// textHeight. An alignment name not in the switch, such as the default "default",
            /// leaves the text's initial alignment untouched. For each listed name the horizontal
            /// and, where set, vertical alignment are applied, and TextAlignmentPoint is set to the
            /// same point so the text stays anchored at inpoint. rotation is written straight to
            /// Rotation. A nonzero RotateAngle then also turns the text about RotateBasePoint,
            /// which must be non-null with three elements.
            /// </summary>
            public void AddText2(String TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0.0, double[] RotateBasePoint = null, double RotateAngle = 0.0)
            {
                IntelliCAD.Text oText;

                IntelliCAD.Point oPoint = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("{2F35DFE0-BA54-11CF-9DA5-00AA0062F248}")));
                {
                    oPoint.x = inpoint[0];
                    oPoint.y = inpoint[1];
                    oPoint.z = inpoint[2];
                }

                oText = intelli.ActiveDocument.ModelSpace.AddText(TextString, oPoint, textHeight);

                switch (alignment)
                {
                    case "Center":
                        oText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                        oText.TextAlignmentPoint = oPoint;
                        break;
                    case "Middle":
                        oText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentMiddle;
                        oText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                        oText.TextAlignmentPoint = oPoint;
                        break;
                    case "Right":
                        oText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                        oText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                        oText.TextAlignmentPoint = oPoint;
                        break;
                    case "Z":
                        oText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft;
                        oText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                        oText.TextAlignmentPoint = oPoint;
                        break;
                    case "Left":
                        oText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                        oText.TextAlignmentPoint = oPoint;
                        break;
                    case "Middle2":
                        oText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                        oText.TextAlignmentPoint = oPoint;
                        break;
                    case "Right2":
                        oText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft;
                        oText.TextAlignmentPoint = oPoint;
                        break;
                    case "Right3":
                        oText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                        oText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                        oText.TextAlignmentPoint = oPoint;
                        break;
                    case "TC":
                        oText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                        oText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop;
                        oText.TextAlignmentPoint = oPoint;
                        break;
                    case "MidC":
                        oText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                        oText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                        oText.TextAlignmentPoint = oPoint;
                        break;
                }

                // A zero value is skipped, so the text keeps the rotation it was created with.
                if (rotation != 0.0)
                {
                    oText.Rotation= rotation;
                }

                if (RotateAngle != 0.0)
                {
                    IntelliCAD.Point RotateBasePointCom = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("{2F35DFE0-BA54-11CF-9DA5-00AA0062F248}")));
                    {
                        RotateBasePointCom.x = RotateBasePoint[0];
                        RotateBasePointCom.y = RotateBasePoint[1];
                        RotateBasePointCom.z = RotateBasePoint[2];
                    }
                    // Runs after Rotation is set, so when both arguments are nonzero the two turns
                    // combine.
                    oText.Rotate(RotateBasePointCom ,RotateAngle);    
                }

                // Update is called once, after every property change, to refresh the entity.
                oText.Update();
            }

            /// <summary>
            /// Returns a two-item ArrayList: a status string first, then a List&lt;string&gt; with
            /// one entry per line. Status "Y" means every selected entity was a line. An empty
            /// selection returns a message and an empty list. The first non-line entity stops the
            /// scan and returns an error status with the lines gathered so far. Each entry is
            /// "x1,y1,z1;x2,y2,z2" written with the round-trip "R" format, for example
            /// "1,2,0;3.5,4,0" for a line from (1,2,0) to (3.5,4,0).
            /// </summary>
            public ArrayList SelectBreakLinesForDtm2()
            {
                List<string> linePointsList = new List<string>();
                string status;

                ArrayList returnList = new ArrayList();

                foreach (IntelliCAD.SelectionSet selection_Current in intelli.ActiveDocument.SelectionSets)
                {
                    if (selection_Current.Name == selectionSetName)
                    {
                        intelli.ActiveDocument.SelectionSets.Item(selectionSetName).Delete();
                        break;
                    }
                }

                // A local set that hides the intelliSelectionSet field; the field is left
                // untouched.
                IntelliCAD.SelectionSet intelliSelectionSet = intelli.ActiveDocument.SelectionSets.Add(selectionSetName);


                Prompt("");
                // Waits for the user to pick entities interactively; passing Missing.Value for
                // both arguments applies no filter.
                intelliSelectionSet.SelectOnScreen(System.Reflection.Missing.Value, System.Reflection.Missing.Value);

                if(intelliSelectionSet.Count == 0)
                {
                    intelliSelectionSet.Clear();
                    status = "Nenhuma linha foi selecionada.";

                    returnList.Add(status);
                    returnList.Add(linePointsList);
                }
                else
                {

                    for (int i = 0; i <= intelliSelectionSet.Count - 1; i++)
                    {
                        
                        // EntityName "AcDbLine" marks a plain line; polylines and every other type
                        // take the error branch.
                        if (((IntelliCAD.Entity)intelliSelectionSet.Cast<object>().ElementAtOrDefault(i)).EntityName == "AcDbLine")
                        {
                            IntelliCAD.Line oLine = (IntelliCAD.Line)intelliSelectionSet.Cast<object>().ElementAtOrDefault(i);
                            IntelliCAD.Point lineInitPoint = oLine.StartPoint;
                            IntelliCAD.Point lineEndPoint = oLine.EndPoint;

                            String pointsString = lineInitPoint.x.ToString("R") + "," + lineInitPoint.y.ToString("R") + "," + lineInitPoint.z.ToString("R") +
                                    ";" + lineEndPoint.x.ToString("R") + "," + lineEndPoint.y.ToString("R") + "," + lineEndPoint.z.ToString("R");

                            linePointsList.Add(pointsString);
                        }
                        else
                        {
                            Prompt("Y");
                            myCadUpdate();
                            status = "Erro: Ha selecoes de outros elementos";
                            returnList.Add(status);
                            returnList.Add(linePointsList);
                            return returnList;
                        }

                    }


                    status = "Y";
                    returnList.Add(status);
                    returnList.Add(linePointsList); 
                    return returnList;

                }

                
                // Reached only from the empty-selection branch, because the other branch returns
                // inside.
                return returnList;
            } 

            /// <summary>
            /// Removes unreferenced named objects from the active document.
            /// </summary>
            public void PurgeDrawing()
            {
                intelli.ActiveDocument.PurgeAll();
            }
            
            
            /// <summary>
            /// Rescales every "DCADPT" block insert so that its first attribute reaches the height
            /// the user types. The factor is new height divided by current height, applied about
            /// each insert's own insertion point. For example, an attribute 0.5 high and an input
            /// of 1.0 give a factor of 2. Each insert needs at least one attribute with nonzero
            /// height. When changePointsTextHeightWait is true, the method sleeps
            /// timeWaitOrderExecute milliseconds before scaling each insert.
            /// </summary>
            public string changeLorlefenPointsTextHeight2(bool changePointsTextHeightWait, int timeWaitOrderExecute)
            {

                foreach (IntelliCAD.SelectionSet selection_Current in intelli.ActiveDocument.SelectionSets)
                {
                    if (selection_Current.Name == selectionSetName)
                    {
                        selection_Current.Delete();
                        break;
                    }
                }

                IntelliCAD.SelectionSet SelSet = intelli.ActiveDocument.SelectionSets.Add(selectionSetName);

                short[] DXFCode1 = new short[] { 2 };
                object[] selValue = new object[] { "DCADPT" };
                // Group code 2 with "DCADPT" keeps only inserts of that block, taken from the
                // whole drawing.
                SelSet.Select(SelectionSetType.vicSelectionSetAll, null, null, DXFCode1, selValue);

                if (SelSet.Count == 0)
                {
                    return "Nao foram encontrados pontos no desenho selecionado";	
                }
                else if (SelSet.Count > 0)
                {	
                    double newTextHeight;
                    
                    try
                    {
                        // A typed 0 is rejected, and an exception from GetReal is reported as a
                        // cancel or invalid entry; both return before any insert changes.
                        newTextHeight = GetReal("Entre com o novo tamanho de texto. Unidade = (m). ");

                        if(newTextHeight == 0)
                        {
                            return "Valor igual a 0. Verifique se nao foi inserido uma string";
                        }
                    }
                    catch (Exception ex)
                    {
                        return "Procedimento cancelado pelo usuario! Ou Valor Invalido Inserido";		
                    }
                    
                    for (int i = 0; i <= SelSet.Count - 1; i++)
                    {
                        
                        IntelliCAD.BlockInsert PointBlockInsert = (IntelliCAD.BlockInsert)SelSet.Cast<object>().ElementAtOrDefault(i);

                        double actualTxtHg = PointBlockInsert.GetAttributes().Item(0).Height;

                        if (changePointsTextHeightWait)
                        {
                            Thread.Sleep(timeWaitOrderExecute);
                        }

                        // Scaling the whole insert changes its geometry and its attributes
                        // together, so the symbol size follows the new text height.
                        PointBlockInsert.ScaleEntity(PointBlockInsert.InsertionPoint, (newTextHeight / actualTxtHg));	
                    }
                }
                return "Procedimento concluido";
            }
            
            /// <summary>
            /// Appends the picked entity's coordinates to LineCoords without clearing it first.
            /// Return codes: 1 for a polyline or line, 2 for any other entity type, 3 when any
            /// exception occurs, including an empty pick or a cancelled prompt.
            /// </summary>
            public int GetLineCoordinates3(ref List<double> LineCoords)
            {
                IntelliCAD.Entity oEntity = null;

                try
                {
                    IntelliCAD.Point oPoint = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("{2F35DFE0-BA54-11CF-9DA5-00AA0062F248}")));
                    object Obj;
                    Obj = oEntity;
                    // GetEntity fills Obj with the picked entity and oPoint with the pick
                    // location; only the entity is used afterwards.
                    intelli.ActiveDocument.Utility.GetEntity(ref Obj, ref oPoint, "Selecione uma polyline ou linha:");
                    oEntity = (IntelliCAD.Entity)Obj;
                    if (oEntity.EntityName == "AcDbPolyline")
                    {
                        IntelliCAD.LWPolyline oPoliline;
                        oPoliline = (IntelliCAD.LWPolyline)oEntity;

                        double[] polyCoords;
                        // The vertex coordinates come back as one flat array and are copied in
                        // order; UBound is inclusive, which is why the loop uses <=.
                        polyCoords = (double[])intelli.Library.ConvertPointsToArray(oPoliline.Coordinates, false);
                        for (int i = 0; i <= Information.UBound(polyCoords, 1); i++)
                        {
                            LineCoords.Add(polyCoords[i]);
                        }
                    
                        return 1;
                    }
                    else if (oEntity.EntityName == "AcDbLine")
                    {
                        
                        IntelliCAD.Line oLine;
                        oLine = (IntelliCAD.Line)oEntity;

                        IntelliCAD.Point lineInitPoint = oLine.StartPoint;
                        IntelliCAD.Point lineEndPoint = oLine.EndPoint;

                        // Only x and y are kept for a line, so (0,0,5) to (10,2,5) appends 0, 0,
                        // 10, 2 and drops z.
                        LineCoords.Add(lineInitPoint.x);
                        LineCoords.Add(lineInitPoint.y);
                        LineCoords.Add(lineEndPoint.x);
                        LineCoords.Add(lineEndPoint.y);
                        
                        return 1;
                    }
                    else
                    {
                        return 2;
                    }
                }
                catch(Exception ex)
                {
                    return 3;
                }

            }

        }
    }
}
