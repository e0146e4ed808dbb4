/*
 * Drives a running CAD application through COM automation. connect2Cad attaches to the instance
 * registered as "pelvoDex.Application" and stores it in _cadApp_pelvodex, which every other method
 * reads, so it must succeed before any other call. The other methods import and export DXF files,
 * place text, read line and polyline coordinates, rescale point blocks and collect on-screen
 * selections. Each named selection set is rebuilt on every call: a leftover set of that name is
 * deleted first, or deleted and added again when Add throws. Results come back as return codes,
 * status strings, an ArrayList pair, or lists and strings filled through ref parameters.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using IntelliCAD;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;


namespace pelvodex2020 
{
    public partial class pelvodex2020_x64
    {
        public partial class Class_CadCommands_Pelvodex
        {
            #region " Pemanent variables "

            /// <summary>
            /// Null until connect2Cad succeeds, so calling any other method first throws a
            /// NullReferenceException.
            /// </summary>
            private IntelliCAD.Application _cadApp_pelvodex;
            /// <summary>
            /// Holds the "Selection1" set built by the last exportSelectionDwgToDxf call.
            /// </summary>
            private IntelliCAD.SelectionSet _cadSelectionSet;

            private object objectKey1;
            private object objectKey2;

            private string IdentifierString1;
            private string IdentifierString2;

            /// <summary>
            /// Refilled by selectEntitiesToExportToKml with one entry per drawing layer, cleared
            /// first so repeated calls do not accumulate duplicates.
            /// </summary>
            private List<mylayer> kmlLayers = new List<mylayer>();
            private List<mylayer> _layersAsList = new List<mylayer>();
            private List<mylwPoliline> _lwPolylineEntity = new List<mylwPoliline>();
            private List<myPoint> _pointsEntity = new List<myPoint>();
            private List<my3dPolyline> _polyline3dEntity = new List<my3dPolyline>();
            private List<myLine> _lineEntity = new List<myLine>();
            private List<myText> _textEntity = new List<myText>();
            private List<myMText> _mTextEntity = new List<myMText>();
            private List<myCircle> _circleEntity = new List<myCircle>();
            private List<my3dFace> _my3dFaceEntity = new List<my3dFace>();
            /// <summary>
            /// Holds the "FenraRaSelection" set after selectEntitiesToExportToKml.
            /// SelectBreakLinesForDtm2 declares a local with the same name that hides this field,
            /// so that method leaves the field untouched.
            /// </summary>
            private IntelliCAD.SelectionSet _selSetEntities;
            #endregion

            #region " Constructor "
            public Class_CadCommands_Pelvodex()
            {

                objectKey1 = "{6E9E69AC-19D1-44AC-87AC-47E63BEB94DC}";
                objectKey2 = "{F398EC6A-87F8-4B1E-9FF5-7EB083C695E1}";
                IdentifierString1 = "{2801E783-A52A-451D-8C6D-59357F889610}";
                IdentifierString2 = "{20F4CA77-271C-43ED-BB42-43C643FAEA45}";
            }
            #endregion


            #region " Methods "
            /// <summary>
            /// Returns false only when attaching or setting Visible throws, for example when no
            /// instance is running under that ProgID. A failure to bring the window forward is
            /// swallowed, and the method still returns true.
            /// </summary>
            public bool connect2Cad()
            {
                try
                {
                    // GetObject with a null path attaches to an already running instance instead
                    // of starting a new one.
                    _cadApp_pelvodex = (IntelliCAD.Application)global::Interaction.GetObject(null, "pelvoDex.Application");
                   
                    _cadApp_pelvodex.Visible = true;
                }
                catch (Exception ex)
                {                    
                    return false;
                }

                try
                {
                          
                    Microsoft.VisualBasic.Interaction.AppActivate("pelvoDex");                    
                    // After activating the window, waits half a second before control returns to
                    // the caller.
                    System.Threading.Thread.Sleep(500);

                }
                catch (Exception ex)
                {

                }

                return true;
            }

            /// <summary>
            /// Builds a COM Point at the origin from its CLSID and imports the file into the active
            /// document at that point with a scale factor of 1.0. Exceptions are not caught, so
            /// they reach the caller.
            /// </summary>
            public void LoadDxfTodWG_File(string Docfilepath)
            {
                
                    IntelliCAD.Point p_Import = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("6fca2b55-1c58-11d5-9f7a-006067325eac")));
                    p_Import.x = 0;
                    p_Import.y = 0;
                    p_Import.z = 0;               
                    _cadApp_pelvodex.ActiveDocument.Import(Docfilepath, p_Import, 1.0);               
                

            }


            public void exportDwgToDxf(string filepath)
            {
                string DocumentName = _cadApp_pelvodex.ActiveDocument.Name;
            
                // No selection set is passed here, unlike exportSelectionDwgToDxf, which exports
                // only the entities it selected.
                _cadApp_pelvodex.ActiveDocument.Export(filepath, "DXF", null);

            }


            /// <summary>
            /// Asks the user for two diagonal corners and selects a crossing window between them,
            /// which also catches entities that are only partly inside. It then exports only that
            /// set as DXF. timeToWaitCad is the pause in milliseconds inserted between the
            /// automation steps.
            /// </summary>
            public void exportSelectionDwgToDxf(string filePath, int timeToWaitCad)
            {
                double[] firstPoint = new double[3] { 0, 0, 0 };
                double[] SecondPoint = new double[3] { 0, 0, 0 };

                // The zero arrays above are replaced here by the user's pick; GetCorner receives
                // the first point so the second pick is taken relative to it.
                firstPoint = GetPoint("Select first point: ");
                System.Threading.Thread.Sleep(timeToWaitCad);
                SecondPoint = GetCorner(firstPoint, "Select second diagonal point: ");


                
                // If Add throws because "Selection1" is left over from an earlier call, the old
                // set is deleted and the set is added again.
                try
                {
                    _cadSelectionSet = _cadApp_pelvodex.ActiveDocument.SelectionSets.Add("Selection1");

                }
                catch (Exception ex)
                {
                    System.Threading.Thread.Sleep(timeToWaitCad);
                    _cadApp_pelvodex.ActiveDocument.SelectionSets.Item("Selection1").Delete();
                    System.Threading.Thread.Sleep(timeToWaitCad);
                    _cadSelectionSet = _cadApp_pelvodex.ActiveDocument.SelectionSets.Add("Selection1");

                }

                System.Threading.Thread.Sleep(timeToWaitCad);
                _cadSelectionSet.Select(IntelliCAD.SelectionSetType.vicSelectionSetCrossingWindow, _cadApp_pelvodex.Library.ConvertArrayToPoint(firstPoint, true), _cadApp_pelvodex.Library.ConvertArrayToPoint(SecondPoint, true), Missing.Value, Missing.Value);
                _cadApp_pelvodex.ActiveDocument.Export(filePath, "DXF", _cadSelectionSet);

            }


            /// <summary>
            /// If reading the name throws, for example when no document is open, the caller's
            /// string keeps its previous value.
            /// </summary>
            public void GetActiveDrawingName(ref string ActiveDrawingName)
            {
                try
                {
                    ActiveDrawingName = _cadApp_pelvodex.ActiveDocument.Name;
                }
                catch (Exception ex)
                {

                }

            }

            /// <summary>
            /// Places single-line text in model space at inpoint, which must hold x, y and z. Any
            /// alignment string not listed behaves like "default" and keeps the plain insertion.
            /// rotation is written directly to the Rotation property, and a nonzero RotateAngle
            /// then turns the finished text about RotateBasePoint.
            /// </summary>
            public void AddText2(string TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0, double[] RotateBasePoint = null, double RotateAngle = 0)
            {

                IntelliCAD.Text staticText;

                IntelliCAD.Point insertion = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("6fca29fa-1c58-11d5-9f7a-006067325eac")));
                insertion.x = inpoint[0];
                insertion.y = inpoint[1];
                insertion.z = inpoint[2];


                // The text is created before its alignment is set, so every case below can adjust
                // it in place.
                staticText = _cadApp_pelvodex.ActiveDocument.ModelSpace.AddText(TextString, insertion, textHeight);

                switch (alignment)
                {
                    case "default":

                        break;

                    // "center", "left" and "right" change only the horizontal alignment. Each case
                    // also sets TextAlignmentPoint to the insertion point so the text stays
                    // anchored at inpoint under the new alignment.
                    case "center":

                        staticText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                        staticText.TextAlignmentPoint = insertion;

                        break;
                    // "middle" centres the text both horizontally and vertically on the point.
                    case "middle":
                        staticText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentMiddle;
                        staticText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                        staticText.TextAlignmentPoint = insertion;

                        break;

                    case "right_middle":
                        staticText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                        staticText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                        staticText.TextAlignmentPoint = insertion;

                        break;

                    case "left":
                        staticText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft;
                        staticText.TextAlignmentPoint = insertion;


                        break;
                    case "left_middle":
                        staticText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft;
                        staticText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                        staticText.TextAlignmentPoint = insertion;

                        break;
                    case "right":
                        staticText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                        staticText.TextAlignmentPoint = insertion;

                        break;
                    // "top" centres the text horizontally and hangs it below the point.
                    case "top":
                        staticText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                        staticText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop;
                        staticText.TextAlignmentPoint = insertion;

                        break;


                    default:
                        break;

                }



                // A zero rotation leaves the Rotation property at its default.
                if (rotation != 0)
                {
                    staticText.Rotation = rotation;
                }

                // RotateBasePoint is read only in this branch, so it needs three elements whenever
                // RotateAngle is nonzero.
                if (RotateAngle != 0)
                {
                    IntelliCAD.Point BaseRotation = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("6fca29fa-1c58-11d5-9f7a-006067325eac")));
                    BaseRotation.x = RotateBasePoint[0];
                    BaseRotation.y = RotateBasePoint[1];
                    BaseRotation.z = RotateBasePoint[2];

                    staticText.Rotate(BaseRotation, RotateAngle);

                }

                // Update is called after all property changes so the text is refreshed once, with
                // its final alignment and rotation.
                staticText.Update();

            }

            /// <summary>
            /// Returns an ArrayList with two items: [0] a status string and [1] a
            /// List&lt;string&gt; holding one "x1;y1;z1;x2;y2;z2" entry per line. A line from
            /// (0,0,0) to (10,5,2) yields "0;0;0;10;5;2". The status is "ok" only when the
            /// selection is non-empty and holds nothing but lines.
            /// </summary>
            public ArrayList SelectBreakLinesForDtm2()
            {
                List<string> breaklines = new List<string>();
                IntelliCAD.SelectionSet _selSetEntities;
                string messageText;

                ArrayList returnArray = new ArrayList();


                // Deletes a leftover "BreakLinesArray" set. The loop stops right after the delete,
                // so it does not continue enumerating a collection it has just changed.
                foreach (IntelliCAD.SelectionSet item in _cadApp_pelvodex.ActiveDocument.SelectionSets)
                {
                    if (item.Name == "BreakLinesArray")
                    {
                        _cadApp_pelvodex.ActiveDocument.SelectionSets.Item("BreakLinesArray").Delete();
                        break;
                    }

                }


                _selSetEntities = _cadApp_pelvodex.ActiveDocument.SelectionSets.Add("BreakLinesArray");

                Prompt("Define Point Extraction Layers ");

                _selSetEntities.SelectOnScreen();

                // An empty selection returns the message with an empty list.
                if (_selSetEntities.Count == 0)
                {
                    _selSetEntities.Clear();
                    messageText = "There is not enough information for calculating Triangle";

                    returnArray.Add(messageText);
                    returnArray.Add(breaklines);

                    return returnArray;

                }
                else
                {

                    for (int i = 0; i <= _selSetEntities.Count - 1; i++)
                    {

                        // Only entities named "AcDbLine" are accepted. The first entity of any other
                        // kind ends the whole call, and the list then holds only the lines read
                        // before it.
                        if (((IntelliCAD.Entity)_selSetEntities.Cast<object>().ElementAtOrDefault(i)).EntityName == "AcDbLine")
                        {
                            IntelliCAD.Line selectedLine = (IntelliCAD.Line)_selSetEntities.Cast<object>().ElementAtOrDefault(i);
                            IntelliCAD.Point _StartPoint = selectedLine.StartPoint;
                            IntelliCAD.Point _endPoint = selectedLine.EndPoint;

                            // All three coordinates of both endpoints are kept, unlike
                            // GetLineCoordinates3, which drops z.
                            string stringToAdd = Conversions.ToString(_StartPoint.x) + ";" + Conversions.ToString(_StartPoint.y) + ";" + Conversions.ToString(_StartPoint.z) + ";" + Conversions.ToString(_endPoint.x) + ";" + Conversions.ToString(_endPoint.y) + ";" + Conversions.ToString(_endPoint.z);

                            breaklines.Add(stringToAdd);

                        }
                        else
                        {
                            // myCadUpdate runs after the prompt, before the partial result is
                            // returned.
                            Prompt("Wrong item in your selection. Select lines againg");
                            myCadUpdate();
                            messageText = "Wrong item in your selection. Select lines again";

                            returnArray.Add(messageText);
                            returnArray.Add(breaklines);

                            return returnArray;
                        }

                    }


                    messageText = "ok";

                    returnArray.Add(messageText);
                    returnArray.Add(breaklines);

                    return returnArray;

                }



            }


            public void PurgeDrawing()
            {
                // Applies the document's PurgeAll to the whole active drawing, not to a selection.
                _cadApp_pelvodex.ActiveDocument.PurgeAll();
            }


            /// <summary>
            /// Selects every entity whose DXF group code 2 (the block name of an insert) is
            /// "Points_and_String", asks for a new height, and scales each block about its
            /// insertion point. The scale factor is the new height divided by the height of the
            /// block's first attribute: with 0.5 current and 1.5 requested, the factor is 3. When
            /// changePointsTextHeightWait is true, the loop pauses timeWaitOrderExecute
            /// milliseconds before each scale.
            /// </summary>
            public string changeLorlefenPointsTextHeight2(bool changePointsTextHeightWait, int timeWaitOrderExecute)
            {
                foreach (IntelliCAD.SelectionSet item in _cadApp_pelvodex.ActiveDocument.SelectionSets)
                {
                    if (item.Name == "tempPointsanString")
                    {
                        _cadApp_pelvodex.ActiveDocument.SelectionSets.Item("tempPointsanString").Delete();
                        break;
                    }

                }


                // Because of the group code filter, the cast below assumes that every match is a
                // block insert with at least one attribute.
                IntelliCAD.SelectionSet _selSetPoints = _cadApp_pelvodex.ActiveDocument.SelectionSets.Add("tempPointsanString");
                short[] selectionDxfCodes = new short[1] { 2 };
                object[] selectionDxfValues = new object[1] { "Points_and_String" };
                _selSetPoints.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, null, null, selectionDxfCodes, selectionDxfValues);


                if (_selSetPoints.Count == 0)
                {
                    return  "No points printed on AutoCad";

                }

                if (_selSetPoints.Count > 0)
                {
                    double pointsNewTextHeight;
                    try
                    {
                         // If GetReal throws, for example on non-numeric input, the catch returns
                         // a message. A value of exactly zero is rejected before any entity is
                         // scaled.
                         pointsNewTextHeight = GetReal("Chose point text height in centimeters/degree");
                        if (pointsNewTextHeight == 0)
                            return "Set text height value greater than zero!";

                    }
                    catch (Exception ex)
                    {
                        return "Set text value as number greater than zero!";
                    }
                    
                    for (int i = 0; i <= _selSetPoints.Count - 1; i++)
                    {
                        IntelliCAD.BlockInsert selectedblockInset = (IntelliCAD.BlockInsert)_selSetPoints.Cast<object>().ElementAtOrDefault(i);
                        // Each block's own current height gives its own factor, so blocks of
                        // different sizes all end up at the requested height.
                        double lastPointsTextHeight = selectedblockInset.GetAttributes().Item(0).Height;

                        if(changePointsTextHeightWait)
                            System.Threading.Thread.Sleep(timeWaitOrderExecute);  

                        selectedblockInset.ScaleEntity(selectedblockInset.InsertionPoint, (pointsNewTextHeight / lastPointsTextHeight));

                    }

                }

                return "Done";

            }


           

            /// <summary>
            /// Lets the user pick one entity and appends its coordinates to LineCoords without
            /// clearing it first. Returns 1 after appending, 2 when the entity is neither a
            /// lightweight polyline nor a line, and 3 when any exception occurs during the pick or
            /// the casts.
            /// </summary>
            public int GetLineCoordinates3(ref List<double> LineCoords)
            {
                try
                {
                    object entities = null;


                    IntelliCAD.Point point = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("6fca29fa-1c58-11d5-9f7a-006067325eac")));

                    IntelliCAD.Utility utility = _cadApp_pelvodex.ActiveDocument.Utility;
                    utility.GetEntity(ref   entities, ref   point, "Pick entity to get coordinates: ");

                    IntelliCAD.Entity pickedEntity = (IntelliCAD.Entity)entities;

                    if (pickedEntity.EntityName == "AcDbPolyline")
                    {
                        IntelliCAD.LWPolyline selectedPolyline = (IntelliCAD.LWPolyline)entities;




                        // Coordinates are flattened into a double array, and every element is then
                        // copied to the list in order.
                        double[] CoordArray = (double[])_cadApp_pelvodex.Library.ConvertPointsToArray(selectedPolyline.Coordinates, false);


                        // UBound of dimension 1 is the last index, so the <= comparison includes
                        // the final element.
                        for (int i = 0; (i <= Information.UBound(CoordArray, 1)); i++)
                        {
                            LineCoords.Add(CoordArray[i]);
                        }

                        return 1;
                    }
                    else if (pickedEntity.EntityName == "AcDbLine")   // line
                    {
                        // Only x and y are stored for a line: a line from (1,2,0) to (4,6,0)
                        // appends 1, 2, 4, 6.
                        IntelliCAD.Line selectedLine = (IntelliCAD.Line)entities;
                        IntelliCAD.Point _StartPoint = selectedLine.StartPoint;
                        IntelliCAD.Point _endPoint = selectedLine.EndPoint;

                        LineCoords.Add(_StartPoint.x);
                        LineCoords.Add(_StartPoint.y);
                        LineCoords.Add(_endPoint.x);
                        LineCoords.Add(_endPoint.y);


                        return 1;
                    }
                    else
                    {
                        return 2;
                    }







                }
                catch (Exception ex)
                {
                    return 3;
                }






            }



            /// <summary>
            /// Refreshes the layer snapshot in kmlLayers, storing colour index and lineweight as
            /// strings, then lets the user pick entities into _selSetEntities. Both results are
            /// left in the fields for later use.
            /// </summary>
            public override void selectEntitiesToExportToKml()
            {

                Prompt("Select objects to use for KMZ");

                Prompt("Selecting entities for KMZ File");




                kmlLayers.Clear();


                foreach (Layer layer in _cadApp_pelvodex.ActiveDocument.Layers)
                {
                    mylayer layerItem = new mylayer();
                    layerItem.LayerName = layer.Name;
                    layerItem.LayerColor = layer.color.ColorIndex.ToString();
                    layerItem.LayerOn = layer.LayerOn;
                    layerItem.layerFreeze = layer.Freeze;
                    layerItem.Layerlineweight = Conversions.ToString((int)layer.Lineweight);
                    kmlLayers.Add(layerItem);

                }

                try
                {
                    // If Add throws because "FenraRaSelection" already exists, the old set is
                    // deleted and the set is added again, so each call starts with an empty set.
                    _selSetEntities = _cadApp_pelvodex.ActiveDocument.SelectionSets.Add("FenraRaSelection");

                }
                catch (Exception ex)
                {
                    _cadApp_pelvodex.ActiveDocument.SelectionSets.Item("FenraRaSelection").Delete();
                    _selSetEntities = _cadApp_pelvodex.ActiveDocument.SelectionSets.Add("FenraRaSelection");

                }

                _selSetEntities.SelectOnScreen();

               

            }
           
            #endregion

        }

    }
}
