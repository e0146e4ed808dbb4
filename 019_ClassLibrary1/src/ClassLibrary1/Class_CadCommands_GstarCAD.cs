/*
 * Drives a running GstarCAD instance through the GcadVbaLib COM interfaces so callers can prompt
 * the user, read drawing data, manage layers and draw into model space. connect2Cad must be called
 * first and must return true, because it alone sets the cad field that every other method
 * dereferences. Interactive reads (points, corners, angles, picked entities) go through the active
 * document's Utility object. Drawing methods add entities to ModelSpace and then refresh the
 * entity itself, the whole application through Update, or through myCadUpdate. Layer methods look
 * layers up by name in the active document's Layers collection.
 */
using System;
using System.Collections.Generic;
using GcadVbaLib;


namespace ClassLibrary1
{
    public partial class MivaRio
    {
        public partial class Class_CadCommands_GstarCAD
        {
            /// <summary>
            /// COM handle to the GstarCAD application. It stays null until connect2Cad succeeds, so
            /// any call made before that throws.
            /// </summary>
            private GcadApplication cad; //Application
            GcadSelectionSet mySSetSelect;
            /// <summary>
            /// Both hold System.Type.Missing, the COM marker for an omitted optional argument.
            /// </summary>
            object MissI;
            object MissO;
            string stringMe;
            string myBuf;
            /// <summary>
            /// Each list starts empty in the constructor. None of the methods below adds to or
            /// reads from them.
            /// </summary>
            List<mylayer> LayerList;
            List<mylayer> LayersWithObjects;
            List<mylwPoliline> lwPolylineList;
            List<myPoint> PointList;
            List<my3dPolyline> _3dPolylineList;
            List<myLine> LineList;
            List<myText> TextList;
            List<myMText> MTextList;
            List<myCircle> CircleList;
            List<my3dFace> _3dFacesList;

            GcadSelectionSet ssAll;


            /// <summary>
            /// Sets the Missing markers, clears the two strings and creates every list empty; it
            /// makes no connection to the CAD program.
            /// </summary>
            public Class_CadCommands_GstarCAD()
            {
                MissI = System.Type.Missing;
                MissO = System.Type.Missing;
                stringMe = "";
                myBuf = "";


                this.LayerList = new List<mylayer>();
                this.LayersWithObjects = new List<mylayer>();
                this.lwPolylineList = new List<mylwPoliline>();
                this.PointList = new List<myPoint>();
                this._3dPolylineList = new List<my3dPolyline>();
                this.LineList = new List<myLine>();
                this.TextList = new List<myText>();
                this.MTextList = new List<myMText>();
                this.CircleList = new List<myCircle>();
                this._3dFacesList = new List<my3dFace>();

            }




            #region START AUTOCAD

            /// <summary>
            /// Returns true only when an already running GstarCAD could be reached.
            /// </summary>
            public bool connect2Cad()
            {
                //Starting the application
                try
                {
                    // GetObject with a null path and a ProgID attaches to a registered running
                    // instance rather than starting a new one. If none is found it throws, and the
                    // method returns false with cad left unset.
                    cad = (GcadApplication)Interaction.GetObject(null, "GstarCAD.Application");
                    cad.Visible = true;
                }
                catch (Exception ex)
                {
                    return false;
                }
                try
                {
                    // AppActivate throws when no window titled GstarCAD exists. Here that failure
                    // is swallowed, so connect2Cad still returns true. The 500 ms pause follows
                    // the activation.
                    Microsoft.VisualBasic.Interaction.AppActivate("GstarCAD");
                    System.Threading.Thread.Sleep(500);
                }
                catch (Exception exx)
                {
                }

                return true;
            }


            #endregion


            #region IMAGE

            /// <summary>
            /// Lets the user pick one entity and, if it is a raster image, copies its size, file,
            /// scale, origin and bounding box into the ref arguments. Outputs the code does not
            /// reach keep the caller's values.
            /// </summary>
            public void getImageProperties(ref double[] minPoint, ref double[] maxPoint, ref double[] InsertionPoint, ref double imageWidth, ref double imageHeight, ref string imagePath, ref double imageScale, ref string returnedMessage, string myPrompt)
            {
                object pickedPoint;
                pickedPoint = new object();
                GcadEntity AcadObj = default(GcadEntity);
                try
                {
                    object tempRefParam = AcadObj;
                    // GetEntity returns the entity and the picked point through out object
                    // parameters, so a temporary object is needed and then cast back. A pick that
                    // returns no entity throws here, and the method reports "No Object selected"
                    // and returns at once.
                    cad.ActiveDocument.Utility.GetEntity(out tempRefParam, out pickedPoint, myPrompt);
                    AcadObj = (GcadEntity)tempRefParam;
                }
                catch (Exception ex)
                {
                    returnedMessage = "No Object selected";
                    return;
                }
                try
                {
                    // ObjectName is compared case-sensitively. For any other entity type nothing
                    // is assigned, and returnedMessage keeps whatever the caller passed in.
                    if (string.Compare(AcadObj.ObjectName, "AcDbRasterImage", false) == 0)
                    {
                        returnedMessage = "The object is an AcDbRasterImage";
                        GcadRasterImage MyImage = (GcadRasterImage)AcadObj;
                        imageWidth = MyImage.Width;
                        imageHeight = MyImage.Height;
                        imagePath = MyImage.ImageFile;
                        imageScale = MyImage.ScaleFactor;
                        InsertionPoint = (double[])MyImage.Origin;
                        object tempRefParam = minPoint;
                        object tempRefParam2 = maxPoint;
                        // The bounding box corners come back as objects and are cast to double
                        // arrays before being stored in maxPoint and minPoint.
                        MyImage.GetBoundingBox(out tempRefParam, out tempRefParam2);
                        maxPoint = (double[])tempRefParam2;
                        minPoint = (double[])tempRefParam;
                    }
                }
                catch (Exception ex)
                {
                    // This message is set only when something inside the raster branch throws,
                    // such as a failed cast or property read.
                    returnedMessage = "Selected Object is not an AcDbRasterImage";
                }
            }
            #endregion



            #region LAYER



            /// <summary>
            /// Adds the layer and then redraws through Update.
            /// </summary>
            public void LayerAdd(string layerName)
            {
                GcadLayer cLayer = default;
                cLayer = cad.ActiveDocument.Layers.Add(layerName);
                Update();
            }

            /// <summary>
            /// RGB_color is expected as three comma-separated integers. For example, "255,128,0"
            /// splits into ["255","128","0"] and becomes SetRGB(255,128,0). Fewer than three parts
            /// or non-numeric text throws. When RGB_color is empty, no layer is added and only
            /// Update runs.
            /// </summary>
            public void LayerAddWithColorAndLineWeight(string layerName, string CadVersion, string RGB_color = "", string AC_color = "", int Lineweight = 0)
            {
                GcadLayer cLayer;
                string[] buffer;
                if (RGB_color != "")
                {
                    buffer = RGB_color.Split(',');
                    cLayer = cad.ActiveDocument.Layers.Add(layerName);
                    // The colour object is read from the layer, changed and assigned back to
                    // TrueColor, so the layer takes the new RGB value.
                    GcadAcCmColor layerColor = cLayer.TrueColor;
                    layerColor.SetRGB(int.Parse(buffer[0]), int.Parse(buffer[1]), int.Parse(buffer[2]));
                    cLayer.TrueColor = layerColor;
                    // A Lineweight of zero leaves the layer lineweight untouched; 30 maps to 0.30
                    // and any other value to the default lineweight.
                    if (Lineweight != 0)
                    {
                        switch (Lineweight)
                        {
                            case 30:
                                {
                                    cLayer.Lineweight = GCAD_LWEIGHT.gcLnWt030;
                                    break;
                                }

                            default:
                                {
                                    cLayer.Lineweight = GCAD_LWEIGHT.gcLnWtByLwDefault;
                                    break;
                                }
                        }
                    }
                }
                Update();
            }



            /// <summary>
            /// Makes the named layer current, so entities added afterwards go on it.
            /// </summary>
            public void LayerActive(string layerName)
            {
                cad.ActiveDocument.ActiveLayer = cad.ActiveDocument.Layers.Item(layerName);
            }



            /// <summary>
            /// Walks the collection by index from 0 to Count - 1 and collects each name. A
            /// collection with no layers gives an empty list.
            /// </summary>
            public List<string> GetListOfAllLayersName()
            {
                GcadLayers LayerSet;
                int i;
                List<string> layerList = new List<string>();

                // Collect all the layers  
                LayerSet = cad.ActiveDocument.Layers;

                var loopTo = LayerSet.Count - 1;
                for (i = 0; i <= loopTo; i++)
                {
                    var aLayer = LayerSet.Item(i);
                    layerList.Add(aLayer.Name.ToString());
                }

                return layerList;

            }

            /// <summary>
            /// Returns the name of the layer currently set as active in the document.
            /// </summary>
            public string GetActiveLayerName()
            {
                GcadLayer ActiveLayer;
                ActiveLayer = cad.ActiveDocument.ActiveLayer;

                return ActiveLayer.Name.ToString();
            }

            public bool IsLayerOn(string LayerName)
            {
                return cad.ActiveDocument.Layers.Item(LayerName).LayerOn;
            }

            /// <summary>
            /// Sets the layer's visibility flag and redraws so the change shows at once.
            /// </summary>
            public void layerOnOff(string LayerName, bool OnOff)
            {
                cad.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff;
                Update();
            }

            /// <summary>
            /// Linear scan with a case-sensitive comparison, so "Walls" does not match "WALLS". It
            /// returns at the first match.
            /// </summary>
            public bool LayerExists(string LayerName)
            {

                foreach (GcadLayer Layer in cad.ActiveDocument.Layers)
                {
                    if (string.Compare(Layer.Name, LayerName, false) == 0)
                    {
                        return true;
                    }
                }

                return false;
            }
            #endregion



            #region GET COORDINATES , ANGLES


            /// <param name="myPromt">A prompt message to display at the command line</param>
            public double[] GetPoint(string myPromt)
            {
                double[] retPoint = new double[3];
                // Passing Missing.Value as the base point means the pick is made with no
                // rubber-band line. The returned array replaces the preallocated one.
                retPoint = (double[])cad.ActiveDocument.Utility.GetPoint(System.Reflection.Missing.Value, myPromt);
                return retPoint;
            }


            /// <param name="myPromt">A prompt message to display at the command line, common "Specify a point:"</param>
            /// <param name="StartPoint">Start at the given base point</param>
            public double[] GetPoint2(string myPromt, double[] StartPoint)
            {
                double[] retPoint = new double[3];
                // Get the selection point
                retPoint = (double[])cad.ActiveDocument.Utility.GetPoint(StartPoint, myPromt);
                // Prompt is called with an empty string after the pick.
                Prompt("");
                return retPoint;
            }




            /// <param name="FirstPoint">The first corner</param>
            /// <param name="myPromt">A prompt message to display at the command line</param>
            public double[] GetCorner(double[] FirstPoint, string myPromt)
            {
                double[] retPoint = new double[3];
                // The user drags a rectangle anchored at FirstPoint, and the opposite corner is
                // returned.
                retPoint = (double[])cad.ActiveDocument.Utility.GetCorner(FirstPoint, myPromt);
                Prompt("");
                return retPoint;
            }





            /// <summary>
            /// Creates single-line text in model space at inpoint. It then applies an optional
            /// alignment by name, an absolute rotation and a further rotation about a base point,
            /// in that order.
            /// </summary>
            public void AddText(string TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0, double[] RotateBasePoint = null, double RotateAngle = 0)
            {
                dynamic AcadText = cad.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight);


                // Any alignment string not listed, including a misspelt one, matches no case and
                // leaves the text at its default alignment.
                switch (alignment)
                {


                    case "default":
                        {
                            break;
                        }
                    // By default, gcHorizontalAlignmentLeft and gcVerticalAlignmentBaseline
                    case "MiddleRight":
                        {
                            AcadText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentRight;
                            AcadText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentMiddle;
                            // Once the alignment is not the default, the text is anchored by
                            // TextAlignmentPoint, so it is set to inpoint to keep the text at the
                            // requested spot. Each case below repeats this step.
                            AcadText.TextAlignmentPoint = inpoint;
                            break;
                        }
                    case "MiddleCenter":
                        {
                            AcadText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentMiddle;
                            AcadText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentMiddle;
                            AcadText.TextAlignmentPoint = inpoint;
                            break;
                        }
                    case "MiddleLeft":
                        {
                            AcadText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentLeft;
                            AcadText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentMiddle;
                            AcadText.TextAlignmentPoint = inpoint;
                            break;
                        }
                    case "TopRight":
                        {
                            AcadText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentRight;
                            AcadText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentTop;
                            AcadText.TextAlignmentPoint = inpoint;
                            break;
                        }
                    case "TopCenter":
                        {
                            AcadText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentCenter;
                            AcadText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentTop;
                            AcadText.TextAlignmentPoint = inpoint;
                            break;
                        }

                    case "TopLeft":
                        {
                            AcadText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentLeft;
                            AcadText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentTop;
                            AcadText.TextAlignmentPoint = inpoint;
                            break;
                        }

                    case "BottomRight":
                        {
                            AcadText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentRight;
                            AcadText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentBottom;
                            AcadText.TextAlignmentPoint = inpoint;
                            break;
                        }
                    case "BottomCenter":
                        {
                            AcadText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentCenter;
                            AcadText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentBottom;
                            AcadText.TextAlignmentPoint = inpoint;
                            break;
                        }
                    case "BottomLeft":
                        {
                            AcadText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentLeft;
                            AcadText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentBottom;
                            AcadText.TextAlignmentPoint = inpoint;
                            break;
                        }
                }

                // Rotation sets the absolute angle. Zero skips the assignment, so the created
                // angle stays.
                if (rotation != 0)
                {
                    AcadText.Rotation = rotation;
                }

                // Rotate turns the text by RotateAngle about RotateBasePoint, on top of any
                // rotation set above. For example, rotation 0.5 with RotateAngle 0.25 ends at
                // 0.75.
                if (RotateAngle != 0)
                {
                    object arpoint = RotateBasePoint;
                    AcadText.Rotate(arpoint, RotateAngle);
                }

                AcadText.Update();
            }




            /// <summary>
            /// Adds a paragraph text whose lines wrap at TextWidth. The height is set on the
            /// created object, because AddMText takes no height argument.
            /// </summary>
            public void AddMtext(double[] InsertionPoint, double TextWidth, string TextString, double TextHeight)
            {

                dynamic Text = cad.ActiveDocument.ModelSpace.AddMText(InsertionPoint, TextWidth, TextString);
                Text.Height = TextHeight;
                Text.Update();
            }

            #endregion




            #region DRAW



            /// <summary>
            /// Adds a point entity and refreshes through myCadUpdate rather than the entity's own
            /// Update.
            /// </summary>
            public void AddPoint(double[] InsertionPoint)
            {
                dynamic myPoint = cad.ActiveDocument.ModelSpace.AddPoint(InsertionPoint);
                myCadUpdate();
            }


            public void AddLine(double[] StartPoint, double[] EndPoint)
            {
                // Adds the line to model space and refreshes only that entity.
                dynamic Line = cad.ActiveDocument.ModelSpace.AddLine(StartPoint, EndPoint);
                Line.Update();
            }


            public void AddCircle(double[] simio_isagogis_kuklou, double aktina)
            {
                // Passes simio_isagogis_kuklou as the centre and aktina as the radius to
                // ModelSpace.AddCircle.
                dynamic Circle = cad.ActiveDocument.ModelSpace.AddCircle(simio_isagogis_kuklou, aktina);
                Circle.Update();
            }



            /// <summary>
            /// PinakasSyntetagmenon holds x,y pairs one after another. For example, {0,0, 10,0,
            /// 10,5} gives three vertices. Closed adds a segment back to the first vertex, and
            /// Elevation sets the Z of the whole polyline.
            /// </summary>
            public void AddLightWeightPolyline(double[] PinakasSyntetagmenon, bool closed = false, double elevation = 0, bool zoomToLine = false)
            {
                dynamic Polyline = cad.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon);
                Polyline.Closed = closed;
                Polyline.Elevation = elevation;
                Polyline.Update();
                // These empty arrays are only placeholders for the out parameters of
                // GetBoundingBox. They are used just when zoomToLine is true.
                double[] minPoint = { };
                double[] maxPoint = { };
                if (zoomToLine == true)
                {
                    object boxMinPoint = minPoint;
                    object boxMaxPoint = maxPoint;
                    Polyline.GetBoundingBox(out boxMinPoint, out boxMaxPoint);
                    maxPoint = (double[])boxMaxPoint;
                    minPoint = (double[])boxMinPoint;
                    // Zooms the view to the polyline's bounding box, so the new polyline fills the
                    // screen.
                    cad.ZoomWindow(minPoint, maxPoint);
                }
            }


            /// <summary>
            /// Same vertex layout as AddLightWeightPolyline, but only the elevation is set. The
            /// polyline stays open, and refreshing goes through myCadUpdate.
            /// </summary>
            public void AddContourLine(double[] PinakasSyntetagmenon, double Elevation)
            {
                dynamic Polyline = cad.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon);
                Polyline.Elevation = Elevation;
                myCadUpdate();
            }


            /// <summary>
            /// The four corner points are passed straight to ModelSpace.Add3DFace, followed by
            /// myCadUpdate.
            /// </summary>
            public void Add3DFace(double[] p1, double[] p2, double[] p3, double[] p4)
            {
                dynamic Face3d = cad.ActiveDocument.ModelSpace.Add3DFace(p1, p2, p3, p4);
                myCadUpdate();
            }


            /// <summary>
            /// Zooms the application view to the rectangle spanned by p1 and p2.
            /// </summary>
            public void zoomWindow(double[] p1, double[] p2)
            {
                cad.ZoomWindow(p1, p2);
            }
            /// <summary>
            /// Brings the window titled GstarCAD to the front. Unlike in connect2Cad, a failure
            /// here is not caught.
            /// </summary>
            public void myAppActivate()
            {
                Microsoft.VisualBasic.Interaction.AppActivate("GstarCAD");
            }


            /// <summary>
            /// Refreshes the whole application display. LayerAdd, LayerAddWithColorAndLineWeight
            /// and layerOnOff call it after their changes.
            /// </summary>
            public void Update()
            {
                cad.Update();
            }
            #endregion

            /// <summary>
            /// Selected polyline or line
            /// </summary>
            /// <param name="LineLength">Total Length of selected item</param>
            /// <returns>Returns a list of linear coordinates(x,y) separated by a ","</returns>
            public List<string> GetLineCoordinates([System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(0d)] ref double LineLength)
            {
                // The caller must pass LineLength by ref. It is overwritten only when a polyline
                // or a line is picked.
                List<String> linearPoints = null;
                GcadLWPolyline gcadLWPolyline = null;
                GcadEntity ent = null;
                linearPoints = new List<string>();
                object pickedPoint;
                object tempRefParam = ent;
                // There is no try here, so a pick that returns no entity throws to the caller.
                cad.ActiveDocument.Utility.GetEntity(out tempRefParam, out pickedPoint, "Select a  Line or LWPolyline");
                ent = (GcadEntity)tempRefParam;

                // "AcDbPolyline" is the lightweight polyline. Other polyline kinds fall through to
                // the else branch.
                if (string.Compare(ent.ObjectName, "AcDbPolyline", false) == 0)
                {
                    gcadLWPolyline = (GcadLWPolyline)ent;
                    double[] polyPoints = (double[])gcadLWPolyline.Coordinates;

                    // Coordinates is a flat x,y array, and UBound gives its last index. For {0,0,
                    // 10,0, 10,5}, UBound is 5, so n takes the values 0, 2 and 4. That gives the
                    // strings "0,0", "10,0" and "10,5".
                    for (int n = 0, loopTo = Microsoft.VisualBasic.Information.UBound(polyPoints, 1); n <= loopTo; n += 2)
                    {
                        // Each value is rounded to three decimals, so 1.23456 becomes 1.235. The
                        // numbers are turned into text with the current culture.
                        string myCoordinates = Math.Round(polyPoints[n], 3) + "," + Math.Round(polyPoints[n + 1], 3);
                        linearPoints.Add(myCoordinates);
                    }
                    // Length is the total length of the polyline as reported by the CAD object.
                    LineLength = gcadLWPolyline.Length;
                }
                else if (string.Compare(ent.ObjectName, "AcDbLine", false) == 0)
                {
                    GcadLine acadLine = (GcadLine)ent;
                    double[] lineEndPoint = (double[])acadLine.EndPoint;
                    double[] lineStartPoint = (double[])acadLine.StartPoint;
                    // A line always yields exactly two strings, start then end, with the Z values
                    // dropped.
                    linearPoints.Add(Math.Round(lineStartPoint[0], 3) + "," + Math.Round(lineStartPoint[1], 3));
                    linearPoints.Add(Math.Round(lineEndPoint[0], 3) + "," + Math.Round(lineEndPoint[1], 3));
                    LineLength = acadLine.Length;
                }
                else
                {
                    // For any other entity type, the user sees a message and an empty list is
                    // returned. LineLength keeps the caller's value.
                    cad.ActiveDocument.Utility.Prompt("The object selected is not a polyline or a line");
                    return linearPoints;
                }
                return linearPoints;
            }





            /// <summary>
            /// Selected polyline or line
            /// </summary>
            /// <returns>Returns a list of linear coordinates(x,y) separated by a ","</returns>
            public List<string> GetLineCoordinates2()
            {
                // Works like GetLineCoordinates but gives no length, and it repeats the first
                // vertex at the end when the polyline is closed.
                List<String> linearPoints = null;
                GcadLWPolyline gcadLWPolyline = null;
                GcadEntity ent = null;
                double[] polyPoints = default;
                linearPoints = new List<string>();
                object pickedPoint;
                object tempRefParam = ent;
                cad.ActiveDocument.Utility.GetEntity(out tempRefParam, out pickedPoint, "Select a  Line or LWPolyline");
                ent = (GcadEntity)tempRefParam;

                if (string.Compare(ent.ObjectName, "AcDbPolyline", false) == 0)
                {
                    gcadLWPolyline = (GcadLWPolyline)ent;
                    polyPoints = (double[])gcadLWPolyline.Coordinates;

                    for (int n = 0, loopTo = Microsoft.VisualBasic.Information.UBound(polyPoints, 1); n <= loopTo; n += 2)
                    {
                        string myCoordinates = Math.Round(polyPoints[n], 3) + "," + Math.Round(polyPoints[n + 1], 3);
                        linearPoints.Add(myCoordinates);
                    }
                    // Closing the ring here makes the last string equal the first. For example, a
                    // closed square with four vertices yields five strings.
                    if (gcadLWPolyline.Closed)
                    {
                        linearPoints.Add(Math.Round(polyPoints[0], 3) + "," + Math.Round(polyPoints[1], 3));
                    }
                }
                else if (string.Compare(ent.ObjectName, "AcDbLine", false) == 0)
                {
                    GcadLine acadLine = (GcadLine)ent;
                    double[] lineEndPoint = (double[])acadLine.EndPoint;
                    double[] lineStartPoint = (double[])acadLine.StartPoint;

                    linearPoints.Add(Math.Round(lineStartPoint[0], 3) + "," + Math.Round(lineStartPoint[1], 3));
                    linearPoints.Add(Math.Round(lineEndPoint[0], 3) + "," + Math.Round(lineEndPoint[1], 3));
                }
                else
                {
                    // For an entity that is neither a polyline nor a line, the user sees a message
                    // and an empty list is returned.
                    cad.ActiveDocument.Utility.Prompt("The object selected is not a polyline or a line");
                    return linearPoints;
                }
                return linearPoints;
            }



            /// <summary>
            /// Asks user to specify an angle by picking two points in the drawing area.
            /// </summary>
            /// <param name="myPromt">A prompt message to display at the command line</param>
            public double GetAngle(string myPromt)
            {
                // With Missing.Value as the base, the user picks both points of the angle.
                return cad.ActiveDocument.Utility.GetAngle(System.Reflection.Missing.Value, myPromt);
            }



            /// <summary>
            /// Asks user to specify an angle by picking two points in the drawing area.
            /// </summary>
            /// <param name="myPromt">A prompt message to display at the command line</param>
            /// <param name="strpoint2">Start point</param>
            public double GetAngle2(string myPromt, double[] strpoint2)
            {
                // strpoint2 serves as the first point of the angle, so the user picks only the
                // second one.
                return cad.ActiveDocument.Utility.GetAngle(strpoint2, myPromt);
            }


        }
    }
}
