// The members that lorlefen calls on this connector (cadCommands) and that neither half of it declares, written as
// the family's VB connector (034_bricscad2025) writes them, against the BricsCAD type library (stubs/Bricscad). The
// system variables, the zoom members and DeleteLorlefenLispFile5 are called by lorlefen on every connector.
using System;
using System.Collections.Generic;
using System.Threading;
using Microsoft.VisualBasic.CompilerServices;

namespace bricscad_2023 {
    public partial class bricscad_2023 {
        public partial class Class_CadCommands {

            public void LayerAdd(string layerName) {
                this.CadApplication.ActiveDocument.Layers.Add(layerName);
                this.myCadUpdate();
            }

            /// <summary>The layer must already exist; LayerExists or LayerAdd can ensure that first.</summary>
            public void LayerActive(string layerName) {
                BricscadDb.AcadLayer aLayer = this.CadApplication.ActiveDocument.Layers.Item(layerName);
                this.CadApplication.ActiveDocument.ActiveLayer = aLayer;
            }

            public List<string> GetListOfAllLayersName() {
                List<string> layerNameList = new List<string>();
                BricscadDb.AcadLayers allLayers = this.CadApplication.ActiveDocument.Layers;
                for (int i = 0; i <= allLayers.Count - 1; i++) {
                    layerNameList.Add(allLayers.Item(i).Name);
                }
                return layerNameList;
            }

            public string GetActiveLayerName() {
                return this.CadApplication.ActiveDocument.ActiveLayer.Name;
            }

            public bool IsLayerOn(string LayerName) {
                return this.CadApplication.ActiveDocument.Layers.Item(LayerName).LayerOn;
            }

            public void layerOnOff(string LayerName, bool OnOff) {
                this.CadApplication.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff;
                this.myCadUpdate();
            }

            public bool LayerExists(string LayerName) {
                foreach (BricscadDb.AcadLayer layer in this.CadApplication.ActiveDocument.Layers) {
                    if (layer.Name == LayerName) {
                        return true;
                    }
                }
                return false;
            }

            public double[] GetPoint(string myPromt) {
                return (double[])this.CadApplication.ActiveDocument.Utility.GetPoint(System.Reflection.Missing.Value, myPromt);
            }

            /// <summary>StartPoint gives the user a rubber-band line from that base point while picking.</summary>
            public double[] GetPoint2(string myPromt, double[] StartPoint) {
                return (double[])this.CadApplication.ActiveDocument.Utility.GetPoint(StartPoint, myPromt);
            }

            /// <summary>The user drags a rectangle from FirstPoint; the opposite corner is returned.</summary>
            public double[] GetCorner(double[] FirstPoint, string myPromt) {
                return (double[])this.CadApplication.ActiveDocument.Utility.GetCorner(FirstPoint, myPromt);
            }

            /// <summary>A cancelled or invalid keyword gives "CANCEL"; myPromt1 is the keyword list.</summary>
            public string GetKeyWord(string myPromt1, string myPromt2) {
                string answer;
                try {
                    // InitializeUserInput sets the keywords for the next GetKeyword call only.
                    this.CadApplication.ActiveDocument.Utility.InitializeUserInput(0, myPromt1);
                    answer = this.CadApplication.ActiveDocument.Utility.GetKeyword("[options] " + myPromt2);
                } catch (Exception ex) {
                    answer = "CANCEL";
                }
                return answer;
            }

            public string GetString(string myPromt) {
                return this.CadApplication.ActiveDocument.Utility.GetString(0, myPromt);
            }

            public void AddText(string TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0.0, double[] RotateBasePoint = null, double RotateAngle = 0.0) {
                BricscadDb.AcadText newText = this.CadApplication.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight);
                // For any alignment other than left the text is placed by TextAlignmentPoint, so it is set after each
                // alignment. Strings not listed here, "default" among them, leave a left baseline at inpoint.
                switch (alignment) {
                    case "mid1":
                        newText.Alignment = BricscadDb.AcAlignment.acAlignmentCenter;
                        newText.TextAlignmentPoint = inpoint;
                        break;
                    case "middle":
                        newText.Alignment = BricscadDb.AcAlignment.acAlignmentMiddleCenter;
                        newText.TextAlignmentPoint = inpoint;
                        break;
                    case "midright":
                        newText.Alignment = BricscadDb.AcAlignment.acAlignmentMiddleRight;
                        newText.TextAlignmentPoint = inpoint;
                        break;
                    case "midleft":
                        newText.Alignment = BricscadDb.AcAlignment.acAlignmentMiddleLeft;
                        newText.TextAlignmentPoint = inpoint;
                        break;
                    case "right":
                        newText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentRight;
                        newText.TextAlignmentPoint = inpoint;
                        break;
                    case "mid":
                        newText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter;
                        newText.TextAlignmentPoint = inpoint;
                        break;
                    case "midmid":
                        newText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter;
                        newText.VerticalAlignment = BricscadDb.AcVerticalAlignment.acVerticalAlignmentMiddle;
                        newText.TextAlignmentPoint = inpoint;
                        break;
                    case "upTop":
                        newText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter;
                        newText.VerticalAlignment = BricscadDb.AcVerticalAlignment.acVerticalAlignmentTop;
                        newText.TextAlignmentPoint = inpoint;
                        break;
                    case "down":
                        newText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter;
                        newText.VerticalAlignment = BricscadDb.AcVerticalAlignment.acVerticalAlignmentMiddle;
                        newText.TextAlignmentPoint = inpoint;
                        break;
                }
                // Rotation is in radians. RotateAngle then turns the text again about RotateBasePoint, so the two add up.
                if (rotation != 0.0) {
                    newText.Rotation = rotation;
                }
                if (RotateAngle != 0.0) {
                    newText.Rotate(RotateBasePoint, RotateAngle);
                }
                this.myCadUpdate();
            }

            public void AddLine(double[] StartPoint, double[] EndPoint) {
                this.CadApplication.ActiveDocument.ModelSpace.AddLine(StartPoint, EndPoint);
                this.myCadUpdate();
            }

            /// <summary>PinakasSyntetagmenon holds flat x,y pairs. Elevation sets the Z of the whole polyline.</summary>
            public void AddLightWeightPolyline(double[] PinakasSyntetagmenon, bool closed = false, double elevation = 0.0, bool zoomToLine = false) {
                BricscadDb.AcadLWPolyline objAcadLWPolyline = this.CadApplication.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon);
                objAcadLWPolyline.Elevation = elevation;
                objAcadLWPolyline.Closed = closed;
                this.myCadUpdate();
                // The bounding box is read after the update, so the zoom frames the polyline as drawn.
                if (zoomToLine) {
                    object mingetEntityboxpoint, maxgetEntityboxPoint;
                    objAcadLWPolyline.GetBoundingBox(out mingetEntityboxpoint, out maxgetEntityboxPoint);
                    this.CadApplication.ZoomWindow(mingetEntityboxpoint, maxgetEntityboxPoint);
                }
            }

            public void AddRaster(string ImagePath, double[] InsertionPoint, double klimaka, double rotation) {
                this.CadApplication.ActiveDocument.ModelSpace.AddRaster(ImagePath, InsertionPoint, klimaka, rotation);
                this.myCadUpdate();
            }

            public void zoomWindow(double[] p1, double[] p2) {
                this.CadApplication.ZoomWindow(p1, p2);
            }

            public void ZoomExtents() {
                this.CadApplication.ZoomExtents();
            }

            /// <summary>Centres the view on the drawing: the extents of what it holds, whole in the window.</summary>
            public void command_zoom_center() {
                this.ZoomExtents();
            }

            /// <summary>
            /// LoadDxfTodWG_File imports the DXF through the document (Import) and writes no lisp file, so there is no
            /// lisp file of it to delete.
            /// </summary>
            public void DeleteLorlefenLispFile5() {
            }

            public string myCadPath() {
                return this.CadApplication.ActiveDocument.Path;
            }

            /// <summary>The value of a system variable of the drawing; one the drawing does not know throws, as the CAD does.</summary>
            public object _GetSystemVariable(string name) {
                return this.CadApplication.ActiveDocument.GetVariable(name);
            }

            public void _SetSystemVariable(string name, object value) {
                this.CadApplication.ActiveDocument.SetVariable(name, value);
            }

            /// <summary>
            /// The picked polyline's flat x,y pairs and "OK" ("[Πολύγωνο]" when closed); a cancelled pick gives "CANCEL", any other entity
            /// "NOT LWPOLYLINE". On failure pinakasSyntetagmenon is left as the caller passed it.
            /// </summary>
            public void getCoordinatesFromLwPolyline(ref double[] pinakasSyntetagmenon, ref string returnedMessage, string myPrompt) {
                object entLwPoly, typeOfSelection;
                try {
                    this.CadApplication.ActiveDocument.Utility.GetEntity(out entLwPoly, out typeOfSelection, myPrompt);
                } catch (Exception ex) {
                    returnedMessage = "CANCEL";
                    return;
                }
                Thread.Sleep(200);
                // Only lightweight polylines pass; other polyline types report "NOT LWPOLYLINE".
                if (((BricscadDb.AcadEntity)entLwPoly).ObjectName != "AcDbPolyline") {
                    returnedMessage = "NOT LWPOLYLINE";
                    return;
                }
                Thread.Sleep(200);
                pinakasSyntetagmenon = (double[])((BricscadDb.AcadLWPolyline)entLwPoly).Coordinates;
                // A closed polyline answers with the keyword of the DTM boundary prompt, as 034 does.
                returnedMessage = ((BricscadDb.AcadLWPolyline)entLwPoly).Closed ? "[Πολύγωνο]" : "OK";
            }

            /// <summary>
            /// The vertices of a picked line or polyline as "x,y" (3 decimals, current culture) and its length in
            /// LineLength. A cancelled pick throws to the caller; for any other entity the list comes back empty and
            /// LineLength keeps its value.
            /// </summary>
            public List<string> GetLineCoordinates(ref double LineLength) {
                List<string> SegmentDescriptionList = new List<string>();
                BricscadDb.AcadEntity SelectedEntity = this.PickLineOrPolyline(SegmentDescriptionList);
                if (SelectedEntity is BricscadDb.AcadLWPolyline) {
                    LineLength = ((BricscadDb.AcadLWPolyline)SelectedEntity).Length;
                } else if (SelectedEntity is BricscadDb.AcadLine) {
                    LineLength = ((BricscadDb.AcadLine)SelectedEntity).Length;
                }
                return SegmentDescriptionList;
            }

            /// <summary>As GetLineCoordinates; a closed polyline repeats its first vertex at the end, describing the full ring.</summary>
            public List<string> GetLineCoordinates2() {
                List<string> SegmentDescriptionList = new List<string>();
                BricscadDb.AcadLWPolyline objSelectedPolyline = this.PickLineOrPolyline(SegmentDescriptionList) as BricscadDb.AcadLWPolyline;
                if (objSelectedPolyline != null && objSelectedPolyline.Closed) {
                    SegmentDescriptionList.Add(SegmentDescriptionList[0]);
                }
                return SegmentDescriptionList;
            }

            /// <summary>The picked entity, its vertices added to the list; null (and a prompt) for another kind.</summary>
            private BricscadDb.AcadEntity PickLineOrPolyline(List<string> SegmentDescriptionList) {
                object picked, pickedPoint;
                this.CadApplication.ActiveDocument.Utility.GetEntity(out picked, out pickedPoint, "Διάλεξε αντικείμενο.");
                BricscadDb.AcadEntity SelectedEntity = (BricscadDb.AcadEntity)picked;
                double[] SelectedEntityPoints;
                if (SelectedEntity.ObjectName == "AcDbPolyline") {
                    SelectedEntityPoints = (double[])((BricscadDb.AcadLWPolyline)SelectedEntity).Coordinates;
                } else if (SelectedEntity.ObjectName == "AcDbLine") {
                    double[] startPoint = (double[])((BricscadDb.AcadLine)SelectedEntity).StartPoint;
                    double[] endPoint = (double[])((BricscadDb.AcadLine)SelectedEntity).EndPoint;
                    SelectedEntityPoints = new double[] { startPoint[0], startPoint[1], endPoint[0], endPoint[1] };
                } else {
                    this.CadApplication.ActiveDocument.Utility.Prompt("Επιλέγηκε μη πολυγραμμή, ή μη γραμμή.");
                    return null;
                }
                for (int indexP = 0; indexP <= SelectedEntityPoints.Length - 2; indexP += 2) {
                    SegmentDescriptionList.Add(Conversions.ToString(Math.Round(SelectedEntityPoints[indexP], 3)) + "," + Conversions.ToString(Math.Round(SelectedEntityPoints[indexP + 1], 3)));
                }
                return SelectedEntity;
            }
        }
    }
}
