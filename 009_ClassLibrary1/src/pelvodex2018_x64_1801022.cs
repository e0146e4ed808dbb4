/*
 * Wraps the COM automation interface of a running CAD application so callers can manage layers,
 * pick points and images interactively, and add text, lines, circles, polylines, 3D polylines and
 * 3D faces to model space using plain double arrays. connect2Cad must succeed first, because every
 * other method reads the myCad field that it sets. Coordinates go in and out as three-element x,
 * y, z arrays; each method copies them into Point COM objects created from one fixed CLSID before
 * handing them to the document. A static constructor validates the license when the outer type is
 * first used. Most methods end by calling Update on the new entity, or by regenerating the active
 * viewport through Update, so the change shows on screen.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Threading;
using System.Drawing;
using Microsoft.Win32;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace pelvodex2019
{
    [System.ComponentModel.LicenseProvider(typeof(ClassLibrary1.Licensing.CadLicenseProvider))]
    public partial class pelvodex2019_x64
    {
        public pelvodex2019_x64()
        {
        }

        static pelvodex2019_x64()
        {
            // LicenseManager.Validate throws a LicenseException when the provider grants no
            // license. Because it is raised inside a static constructor, it reaches callers as a
            // TypeInitializationException, and the outer type then stays unusable for the rest of
            // the process.
            System.ComponentModel.LicenseManager.Validate(typeof(ClassLibrary1.Licensing.CadLicenseProvider));
        }

        [System.ComponentModel.LicenseProvider(typeof(ClassLibrary1.Licensing.CadLicenseProvider))]
        public partial class Class_CadCommands_Pelvodex
        {
            /// <summary>
            /// Holds the live COM application object. It stays null until connect2Cad succeeds, so
            /// any drawing or layer method called before that throws a NullReferenceException.
            /// </summary>
            private IntelliCAD.Application myCad;
            private IntelliCAD.SelectionSet iSelct;
            private object missing;
            private object nothing;
            private string string0_empty_byte;
            private string file_Pathway;

            private List<mylayer> legalLayers;
            private List<mylayer> SurveyorsKeysms1edsLayers;
            private List<mylwPoliline> polylines;
            private List<myPoint> points;
            private List<my3dPolyline> polylines3d;
            private List<myLine> lines;
            private List<myText> texts;
            private List<myMText> mtexts;
            private List<myCircle> circles;
            private List<my3dFace> f3dfaces;

            private IntelliCAD.SelectionSet mySelect;

            /// <summary>
            /// Starts every entity and layer list empty rather than null. No CAD connection is made
            /// here, so connect2Cad is a separate, required step.
            /// </summary>
            public Class_CadCommands_Pelvodex()
            {
                missing = default(object);
                nothing = default(object);
                string0_empty_byte = default(string);
                file_Pathway = default(string);
                legalLayers = new List<mylayer>();
                SurveyorsKeysms1edsLayers = new List<mylayer>();
                polylines = new List<mylwPoliline>();
                points = new List<myPoint>();
                polylines3d = new List<my3dPolyline>();
                lines = new List<myLine>();
                texts = new List<myText>();
                mtexts = new List<myMText>();
                circles = new List<myCircle>();
                f3dfaces = new List<my3dFace>();
            }
            /// <summary>
            /// Returns false only when attaching to the application or making it visible throws. A
            /// failure to bring its window forward afterwards is ignored, so true means a usable
            /// myCad, not a focused window.
            /// </summary>
            public bool connect2Cad()
            {
                try
                {
                    // Looks up the application through the VB GetObject helper by its ProgID. The
                    // result is cast directly to the typed Application interface, and any COM or
                    // cast failure falls into the catch that returns false.
                    myCad = (IntelliCAD.Application)Interaction.GetObject(null, "PelvoDex.Application");
                    myCad.Visible = true;
                }
                catch (Exception)
                {
                    return false;
                }
                try
                {
                    Interaction.AppActivate("PelvoDex - Designing Tools");
                    // The half-second pause runs only after AppActivate succeeds. It gives the
                    // activated window time to come forward before the caller starts sending
                    // prompts.
                    Thread.Sleep(500);
                }
                catch (Exception)
                {
                }
                return true;
            }
            /// <summary>
            /// Interactive. The user picks an entity, and when it is a raster image its size, file,
            /// scale, origin and bounding box are written into the ref parameters. The three arrays
            /// must already hold at least three elements, because the method writes into them and
            /// never replaces them. If a non-image entity is picked, every output, including
            /// returnedMessage, is left as the caller passed it.
            /// </summary>
            public void getImageProperties(ref double[] minPoint, ref double[] maxPoint, ref double[] InsertionPoint, ref double imageWidth, ref double imageHeight, ref string imagePath, ref double imageScale, ref string returnedMessage, string myPrompt)
            {
                IntelliCAD.Entity imgEntity = null;
                object imgPickPoint = null;
                try
                {
                    // GetEntity takes its arguments by ref with exact types. The locals are copied
                    // into correctly typed variables for the call, and the results are copied back
                    // afterwards.
                    object entityObject = imgEntity;
                    IntelliCAD.Point pickPoint = (IntelliCAD.Point)imgPickPoint;
                    myCad.ActiveDocument.Utility.GetEntity(ref entityObject, ref pickPoint, myPrompt);
                    imgPickPoint = pickPoint;
                    imgEntity = (IntelliCAD.Entity)entityObject;
                }
                catch (Exception)
                {
                    // A cancelled or failed pick ends the method here, so no image property is
                    // touched.
                    returnedMessage = "error: not selelct image";
                    return;
                }
                try
                {
                    // The entity's object name must match exactly and with case (binary compare).
                    // Any other entity type skips the whole block without raising an error.
                    if (Operators.CompareString(imgEntity.ObjectName, "AcDbRasterImage", TextCompare: false) == 0)
                    {
                        returnedMessage = "image selecteddddddddddd";
                        IntelliCAD.Image img = (IntelliCAD.Image)imgEntity;
                        imageWidth = img.Width;
                        imageHeight = img.Height;
                        imagePath = img.ImageFile;
                        imageScale = Conversions.ToDouble(NewLateBinding.LateGet(img, null, "ScaleFactor", new object[0], null, null, null));
                        Guid pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");

                        IntelliCAD.Point point1 = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                        point1 = img.Origin;
                        // InsertionPoint receives the image origin read just above, copied
                        // component by component.
                        InsertionPoint[0] = point1.x;
                        InsertionPoint[1] = point1.y;
                        InsertionPoint[2] = point1.z;
                        pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                        IntelliCAD.Point point2 = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                        Guid point3GUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                        IntelliCAD.Point point3 = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(point3GUID));
                        // GetBoundingBox fills the two Point objects passed by ref with the lower
                        // and upper corners of the image's extent. These are then copied into
                        // minPoint and maxPoint.
                        img.GetBoundingBox(ref point2, ref point3);
                        minPoint[0] = point2.x;
                        minPoint[1] = point2.y;
                        minPoint[2] = point2.z;
                        maxPoint[0] = point3.x;
                        maxPoint[1] = point3.y;
                        maxPoint[2] = point3.z;
                    }
                }
                catch (Exception)
                {
                    // Any failure while reading properties lands here. Outputs already written
                    // before the failing call keep their new values, so a caller can see a partial
                    // result alongside this message.
                    returnedMessage = "error: application not open or image not selelcted";
                }
            }
            /// <summary>
            /// Adds a layer under the given name and then regenerates the active viewport. The new
            /// layer is not made active.
            /// </summary>
            public void LayerAdd(string layerName)
            {
                IntelliCAD.Layer layer1 = myCad.ActiveDocument.Layers.Add(layerName);
                Update();
            }
            /// <summary>
            /// A layer is created only when RGB_color is non-empty. With an empty string the method
            /// only regenerates the viewport. CadVersion and AC_color are not read.
            /// </summary>
            public void LayerAddWithColorAndLineWeight(string layerName, string CadVersion, string RGB_color = "", string AC_color = "", int Lineweight = 0)
            {
                if (Operators.CompareString(RGB_color, "", TextCompare: false) != 0)
                {
                    string s = RGB_color;
                    string[] rgb;
                    char[] param = new char[1] { ',' };
                    // The color must be three comma-separated integers, for example "255,128,0",
                    // which gives SetRGB(255, 128, 0). Fewer than three parts throws
                    // IndexOutOfRangeException, and a non-numeric part throws from
                    // Conversions.ToInteger.
                    rgb = s.Split(param);
                    IntelliCAD.Layer layer = myCad.ActiveDocument.Layers.Add(layerName);
                    layer.color.SetRGB(Conversions.ToInteger(rgb[0]), Conversions.ToInteger(rgb[1]), Conversions.ToInteger(rgb[2]));
                    if (Lineweight != 0)
                    {
                        // Only 30 maps to a specific weight, and any other non-zero value becomes the
                        // document default. Zero leaves the layer's weight as the application set it.
                        switch (Lineweight)
                        {
                            case 30:
                                {
                                    layer.Lineweight = IntelliCAD.IcLineWeight.vicLnWt030;
                                    break;
                                }
                            default:
                                {
                                    layer.Lineweight = IntelliCAD.IcLineWeight.vicLnWtByDefault;
                                    break;
                                }
                        }
                    }
                }
                Update();
            }
            public void LayerActive(string layerName)
            {

                // Looks the layer up by name through Layers.Item, so it must already exist;
                // LayerExists can check this first. No regeneration follows, unlike most layer
                // methods here.
                myCad.ActiveDocument.ActiveLayer = myCad.ActiveDocument.Layers.Item(layerName);
            }

            /// <summary>
            /// Collects layer names by walking the collection by index.
            /// </summary>
            public List<string> GetListOfAllLayersName()
            {
                List<string> allLayersNames = new List<string>();
                IntelliCAD.Layers layers = myCad.ActiveDocument.Layers;
                // With zero layers lastIndex is -1, so the loop body never runs and an empty list
                // is returned. The checked arithmetic throws OverflowException instead of
                // wrapping.
                int lastIndex = checked(layers.Count - 1);
                for (int i = 0; i <= lastIndex; i = checked(i + 1))
                {
                    IntelliCAD.Layer layer;
                    layer = layers.Item(i);
                    allLayersNames.Add(layer.Name.ToString());
                }
                return allLayersNames;
            }

            public string GetActiveLayerName()
            {
                // Reads the document's current layer and returns its name as a string.
                IntelliCAD.Layer layer = myCad.ActiveDocument.ActiveLayer;
                return layer.Name.ToString();
            }

            public bool IsLayerOn(string LayerName)
            {
                // Uses the same Item lookup by name as LayerActive, so it needs the layer to
                // exist.
                return myCad.ActiveDocument.Layers.Item(LayerName).LayerOn;
            }

            public void layerOnOff(string LayerName, bool OnOff)
            {
                // Sets the on/off state of the named layer and then regenerates the viewport so
                // the change is visible.
                myCad.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff;
                Update();
            }

            /// <summary>
            /// Scans every layer and returns true at the first exact, case-sensitive name match. An
            /// empty collection or no match returns false.
            /// </summary>
            public bool LayerExists(string LayerName)
            {
                foreach (IntelliCAD.Layer thisLayer in myCad.ActiveDocument.Layers)
                {
                    if (Operators.CompareString(thisLayer.Name, LayerName, false) == 0)
                    {
                        return true;
                    }
                }
                return false;
            }

            /// <summary>
            /// Prompts for a single point with no base point (null is passed). It returns its
            /// coordinates as a new three-element x, y, z array.
            /// </summary>
            public double[] GetPoint(string myPromt)
            {
                double[] outPoint = new double[3];
                IntelliCAD.Point point = default(IntelliCAD.Point);

                Guid pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                point = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                // GetPoint returns its own Point object, which replaces the one created just
                // above. Only the returned object's coordinates are copied out.
                point = myCad.ActiveDocument.Utility.GetPoint(null, myPromt);
                // Passes a fixed completion message to Prompt once the pick returns, before the
                // coordinates are copied.
                Prompt("Select point:  done");
                outPoint[0] = point.x;
                outPoint[1] = point.y;
                outPoint[2] = point.z;
                return outPoint;
            }
            /// <summary>
            /// Works like GetPoint, but with StartPoint as the base point of the pick. StartPoint
            /// must have at least three elements.
            /// </summary>
            public double[] GetPoint2(string myPromt, double[] StartPoint)
            {
                IntelliCAD.Point point = default(IntelliCAD.Point);
                IntelliCAD.Point basePoint = default(IntelliCAD.Point);
                double[] outPoint = new double[3];
                Guid pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                point = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                basePoint = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                basePoint.x = StartPoint[0];
                basePoint.y = StartPoint[1];
                basePoint.z = StartPoint[2];
                point = myCad.ActiveDocument.Utility.GetPoint(basePoint, myPromt);
                Prompt("Select point:  done");
                outPoint[0] = point.x;
                outPoint[1] = point.y;
                outPoint[2] = point.z;
                return outPoint;
            }

            /// <summary>
            /// Prompts for the opposite corner of a rectangle anchored at FirstPoint. It returns
            /// that corner as an x, y, z array, and FirstPoint must have three elements.
            /// </summary>
            public double[] GetCorner(double[] FirstPoint, string myPromt)
            {
                IntelliCAD.Point basePoint = default(IntelliCAD.Point);
                double[] outPoint = new double[3];
                IntelliCAD.Point point;
                Guid pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                point = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                basePoint = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                basePoint.x = FirstPoint[0];
                basePoint.y = FirstPoint[1];
                basePoint.z = FirstPoint[2];
                point = myCad.ActiveDocument.Utility.GetCorner(basePoint, myPromt);
                Prompt("Select point:  done");
                outPoint[0] = point.x;
                outPoint[1] = point.y;
                outPoint[2] = point.z;
                return outPoint;
            }


            /// <summary>
            /// Adds a single-line text entity at inpoint. It optionally sets an alignment, the
            /// text's own Rotation, and a separate rotation of the whole entity about
            /// RotateBasePoint. Alignment names are compared exactly and with case.
            /// </summary>
            public void AddText(string TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0d, double[] RotateBasePoint = null, double RotateAngle = 0d)
            {
                Guid pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                IntelliCAD.Point pointInsert = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                pointInsert.x = inpoint[0];
                pointInsert.y = inpoint[1];
                pointInsert.z = inpoint[2];
                IntelliCAD.Text Text = myCad.ActiveDocument.ModelSpace.AddText(TextString, pointInsert, textHeight);
                // An alignment that matches no branch, including the lowercase parameter default
                // "default", leaves the application's default alignment in place. So "Default" and
                // "default" end with the same result.
                if (Operators.CompareString(alignment, "Default", false) == 0)
                {
                }
                else if (Operators.CompareString(alignment, "Left", false) == 0)
                {
                    Text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                    // Each non-default branch also sets TextAlignmentPoint to the insertion point.
                    // The text then stays anchored at inpoint under the chosen alignment.
                    Text.TextAlignmentPoint = pointInsert;
                }
                else if (Operators.CompareString(alignment, "Center", false) == 0)
                {
                    Text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentMiddle;
                    Text.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    Text.TextAlignmentPoint = pointInsert;
                }
                else if (Operators.CompareString(alignment, "Right", false) == 0)
                {
                    Text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                    Text.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    Text.TextAlignmentPoint = pointInsert;
                }
                else if (Operators.CompareString(alignment, "dContinueLeft", false) == 0)
                {
                    Text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft;
                    Text.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    Text.TextAlignmentPoint = pointInsert;
                }
                else if (Operators.CompareString(alignment, "RightAlign", false) == 0)
                {
                    Text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                    Text.TextAlignmentPoint = pointInsert;
                }
                else if (Operators.CompareString(alignment, "LeftAlign", false) == 0)
                {
                    Text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                    Text.TextAlignmentPoint = pointInsert;
                }
                else if (Operators.CompareString(alignment, "bAlignRight", false) == 0)
                {
                    Text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight;
                    Text.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    Text.TextAlignmentPoint = pointInsert;
                }
                else if (Operators.CompareString(alignment, "qBottomLeft", false) == 0)
                {
                    Text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                    Text.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop;
                    Text.TextAlignmentPoint = pointInsert;
                }
                else if (Operators.CompareString(alignment, "qCenteredBottom", false) == 0)
                {
                    Text.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter;
                    Text.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle;
                    Text.TextAlignmentPoint = pointInsert;
                }
                // Zero is treated as "leave unchanged", so a rotation of exactly 0 is never
                // written to the entity.
                if (rotation != 0.0)
                {
                    Text.Rotation = rotation;
                }
                // This second rotation turns the whole entity about RotateBasePoint and is applied
                // after Rotation, so the two combine. RotateBasePoint must be non-null with three
                // elements whenever RotateAngle is non-zero, or a NullReferenceException follows.
                if (RotateAngle != 0.0)
                {
                    Guid rotatePointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                    IntelliCAD.Point rotatePoint = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(rotatePointGUID));
                    rotatePoint.x = RotateBasePoint[0];
                    rotatePoint.y = RotateBasePoint[1];
                    rotatePoint.z = RotateBasePoint[2];
                    Text.Rotate(rotatePoint, RotateAngle);
                }

                // Updates only this entity instead of regenerating the whole viewport.
                Text.Update();
            }

            /// <summary>
            /// Creates a multiline text at InsertionPoint using TextWidth. The height is set after
            /// creation and then applied by updating the entity.
            /// </summary>
            public void AddMtext(double[] InsertionPoint, double TextWidth, string TextString, double TextHeight)
            {
                Guid pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                IntelliCAD.Point pointInsert = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                pointInsert.x = InsertionPoint[0];
                pointInsert.y = InsertionPoint[1];
                pointInsert.z = InsertionPoint[2];
                IntelliCAD.MText MyText = myCad.ActiveDocument.ModelSpace.AddMText(pointInsert, TextWidth, TextString);
                MyText.Height = TextHeight;
                MyText.Update();
            }

            /// <summary>
            /// Adds a point entity at the given x, y, z coordinates of model space.
            /// </summary>
            public void AddPoint(double[] InsertionPoint)
            {
                Guid pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                IntelliCAD.Point pointInsert = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                pointInsert.x = InsertionPoint[0];
                pointInsert.y = InsertionPoint[1];
                pointInsert.z = InsertionPoint[2];
                myCad.ActiveDocument.ModelSpace.AddPointEntity(pointInsert);
                myCadUpdate();
            }

            /// <summary>
            /// Both arrays must hold at least three elements. The new line is updated on its own
            /// rather than through a viewport regeneration.
            /// </summary>
            public void AddLine(double[] StartPoint, double[] EndPoint)
            {
                Guid pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                IntelliCAD.Point point1 = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                IntelliCAD.Point point2 = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                point1.x = StartPoint[0];
                point1.y = StartPoint[1];
                point1.z = StartPoint[2];
                point2.x = EndPoint[0];
                point2.y = EndPoint[1];
                point2.z = EndPoint[2];
                IntelliCAD.Line line = myCad.ActiveDocument.ModelSpace.AddLine(point1, point2);
                line.Update();
            }
            /// <summary>
            /// simio_isagogis_kuklou supplies the center x, y, z, and aktina is passed as the
            /// radius argument of AddCircle.
            /// </summary>
            public void AddCircle(double[] simio_isagogis_kuklou, double aktina)
            {
                Guid pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                IntelliCAD.Point centerPoint = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                centerPoint.x = simio_isagogis_kuklou[0];
                centerPoint.y = simio_isagogis_kuklou[1];
                centerPoint.z = simio_isagogis_kuklou[2];
                IntelliCAD.Circle myCircle = myCad.ActiveDocument.ModelSpace.AddCircle(centerPoint, aktina);
                myCircle.Update();
            }
            /// <summary>
            /// PinakasSyntetagmenon is a flat coordinate array that the library's
            /// ConvertArrayToPoints turns into a Points collection. Closed and Elevation are set
            /// only after the polyline exists, and Update then applies them.
            /// </summary>
            public void AddLightWeightPolyline(double[] PinakasSyntetagmenon, bool closed = false, double elevation = 0.0, bool zoomToLine = false)
            {
                IntelliCAD.LWPolyline myLWpl;
                IntelliCAD.Points myVertices;
                Guid pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                myVertices = new IntelliCAD.Points();
                myVertices = myCad.Library.ConvertArrayToPoints(PinakasSyntetagmenon, false);
                myLWpl = myCad.ActiveDocument.ModelSpace.AddLightWeightPolyline(myVertices);
                myLWpl.Closed = closed;
                myLWpl.Elevation = elevation;
                myLWpl.Update();
                // Zooming uses the bounding box of the new polyline, so the view fits it exactly.
                // It is skipped unless the caller asks for it.
                if (zoomToLine)
                {
                    pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                    IntelliCAD.Point minPoint = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                    pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                    IntelliCAD.Point maxPoint = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                    // GetBoundingBox fills the two freshly created Point objects by ref, and
                    // ZoomWindow then frames that extent.
                    myLWpl.GetBoundingBox(ref minPoint, ref maxPoint);
                    myCad.ZoomWindow(minPoint, maxPoint);
                }
            }


            /// <summary>
            /// Builds a 3D polyline whose vertices all share Elevation as their z value. The result
            /// lies in one horizontal plane, with the x, y pairs taken in array order.
            /// </summary>
            public void AddContourLine(double[] PinakasSyntetagmenon, double Elevation)
            {
                IntelliCAD.Polyline3D my3dPoly;
                IntelliCAD.Points myVertices;
                Guid guid = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                myVertices = new IntelliCAD.Points();
                int vertexIndex = 0;
                // UBound returns the last index, and the loop steps two at a time, reading flat
                // x,y pairs. The array length must be even, or reading i + 1 goes past the end.
                // For example, {0, 0, 10, 5} with Elevation 3 gives the vertices (0,0,3) and
                // (10,5,3) at indices 0 and 1.
                int lastIndex = Information.UBound(PinakasSyntetagmenon, 1);
                for (int i = 0; i <= lastIndex; i = checked(i + 2))
                {
                    // The fourth argument is the running vertex index, so each pair is placed
                    // after the previous one in the Points collection.
                    myVertices.Add(PinakasSyntetagmenon[i], PinakasSyntetagmenon[checked(i + 1)], Elevation, vertexIndex);
                    vertexIndex = checked(vertexIndex + 1);
                }
                // The collection is handed over only after every pair has been added, so the
                // polyline is created in one call.
                my3dPoly = myCad.ActiveDocument.ModelSpace.Add3DPoly(myVertices);
                my3dPoly.Update();
            }

            /// <summary>
            /// Creates a 3D face from four corners, each a three-element x, y, z array, passed to
            /// Add3DFace in the order p1 to p4.
            /// </summary>
            public void Add3DFace(double[] p1, double[] p2, double[] p3, double[] p4)
            {
                Guid pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                IntelliCAD.Point pnt1 = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                IntelliCAD.Point pnt2 = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                IntelliCAD.Point pnt3 = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                IntelliCAD.Point pnt4 = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                pnt1.x = p1[0];
                pnt1.y = p1[1];
                pnt1.z = p1[2];
                pnt2.x = p2[0];
                pnt2.y = p2[1];
                pnt2.z = p2[2];
                pnt3.x = p3[0];
                pnt3.y = p3[1];
                pnt3.z = p3[2];
                pnt4.x = p4[0];
                pnt4.y = p4[1];
                pnt4.z = p4[2];
                IntelliCAD.Face3D face = myCad.ActiveDocument.ModelSpace.Add3DFace(pnt1, pnt2, pnt3, pnt4);
                face.Update();
            }

            /// <summary>
            /// Zooms the view to the rectangle spanned by two opposite corners, each given as
            /// three-element x, y, z arrays.
            /// </summary>
            public void zoomWindow(double[] p1, double[] p2)
            {
                IntelliCAD.Point pnt1 = default(IntelliCAD.Point);
                Guid pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                pnt1 = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                IntelliCAD.Point pnt2;
                pointGUID = new Guid("{26CE3DC3-23CC-11D1-BCE4-080009DC5D18}");
                pnt2 = (IntelliCAD.Point)Activator.CreateInstance(Type.GetTypeFromCLSID(pointGUID));
                pnt1.x = p1[0];
                pnt1.y = p1[1];
                pnt1.z = p1[2];
                pnt2.x = p2[0];
                pnt2.y = p2[1];
                pnt2.z = p2[2];
                myCad.ZoomWindow(pnt1, pnt2);
            }

            public void myAppActivate()
            {
                // Unlike the same call in connect2Cad, this one has no catch, so a failure to find
                // the window reaches the caller.
                Interaction.AppActivate("PelvoDex - Designing Tools");
            }


            /// <summary>
            /// Regenerates only the active viewport. The layer methods call this after making
            /// changes.
            /// </summary>
            public void Update()
            {
                myCad.ActiveDocument.Regen(IntelliCAD.WhichViewport.vicActiveViewport);
            }

        }
    }
}
