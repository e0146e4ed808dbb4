// This connector's own part of its completed class. The shared part (ConnectorCore: the members lorlefen calls that
// no file of the family holds, the my* entity types) is IntelliCadShared/ConnectorBase.cs, linked into the project;
// the drawing half (layers, points, texts, zoom, Update) is in its first file.
using System;
using System.Collections.Generic;
using System.Threading;

namespace pelvodex2019
{
    public partial class pelvodex2019_x64
    {
        public partial class Class_CadCommands_Pelvodex : IntelliCadShared.ConnectorCore
        {
            protected override IntelliCAD.Application App => myCad;

            public void myCadUpdate()
            {
            }

            // The file half that the family's other connectors hold in their own files, as 035_valdaVik writes it.

            /// <summary>Inserts the DXF file at the origin as a block named after the file (without its extension) and explodes it.</summary>
            public void LoadDxfTodWG_File(string Docfilepath)
            {
                if (IsActLiteVersion) return;
                string[] parts = Docfilepath.Split('\\', '/');
                string blockName = System.IO.Path.GetFileNameWithoutExtension(parts[parts.Length - 1]);
                myCad.ActiveDocument.ModelSpace.InsertBlock(new IntelliCAD.Point(), Docfilepath, 1, 1, 1, 0);
                IntelliCAD.SelectionSet inserted = NewSelectionSet("temSelect");
                inserted.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, null, null, new short[] { 2 }, new object[] { blockName });
                for (int i = 0; i < inserted.Count; i++) ((IntelliCAD.BlockInsert)inserted.Item(i)).Explode();
            }

            /// <summary>Writes the whole drawing to filepath, which ends in ".dxf".</summary>
            public void exportDwgToDxf(string filepath)
            {
                if (IsActLiteVersion) return;
                IntelliCAD.SelectionSet all = NewSelectionSet("Selection1");
                all.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, null, null);
                myCad.ActiveDocument.Export(filepath.Substring(0, filepath.Length - 4), "DXF", all);
            }

            /// <summary>Writes the entities in or crossing a window of two picked corners to filePath.</summary>
            public void exportSelectionDwgToDxf(string filePath, int timeToWaitCad)
            {
                if (IsActLiteVersion) return;
                double[] first = GetPoint("Select Window corner point");
                Thread.Sleep(timeToWaitCad);
                double[] second = GetCorner(first, "Select other corner");
                iSelct = NewSelectionSet("ss4");
                iSelct.Select(IntelliCAD.SelectionSetType.vicSelectionSetCrossingWindow, myCad.Library.ConvertArrayToPoint(first, true), myCad.Library.ConvertArrayToPoint(second, true));
                myCad.ActiveDocument.Export(filePath, "DXF", iSelct);
            }

            /// <summary>On failure ActiveDrawingName keeps the caller's value.</summary>
            public void GetActiveDrawingName(ref string ActiveDrawingName)
            {
                try
                {
                    ActiveDrawingName = myCad.ActiveDocument.Name;
                }
                catch (Exception)
                {
                }
            }

            public void PurgeDrawing()
            {
                myCad.ActiveDocument.PurgeAll();
            }

            /// <summary>
            /// Scales every point block (DXF group 2, block name "") so that its first attribute gets the height typed at the
            /// prompt; the blocks are scaled whole, about their insertion points.
            /// </summary>
            public string changeLorlefenPointsTextHeight2(bool changePointsTextHeightWait, int timeWaitOrderExecute)
            {
                IntelliCAD.SelectionSet blocks = NewSelectionSet("AlocalSel");
                blocks.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, null, null, new short[] { 2 }, new object[] { "" });
                if (blocks.Count == 0) return "No points exist";
                double newTextHeight;
                try
                {
                    newTextHeight = myCad.ActiveDocument.Utility.GetReal("Enter your new Points Text Height");
                    if (newTextHeight == 0) return "Error - NewTextHeight =  0; doesn't equal Null but is = 0 ";
                }
                catch (Exception)
                {
                    return "Error - Entry must be numeric ";
                }
                for (int i = 0; i < blocks.Count; i++)
                {
                    var block = (IntelliCAD.BlockInsert)blocks.Item(i);
                    double height = block.GetAttributes().Item(0).Height;
                    if (changePointsTextHeightWait) Thread.Sleep(timeWaitOrderExecute);
                    block.ScaleEntity(block.InsertionPoint, newTextHeight / height);
                }
                return "All points exist and text was increased";
            }

            /// <summary>1: the picked polyline's x,y pairs or the line's two x,y ends are added; 2: another entity; 3: the pick failed.</summary>
            public int GetLineCoordinates3(ref List<double> LineCoords)
            {
                try
                {
                    object entity = null;
                    IntelliCAD.Point picked = new IntelliCAD.Point();
                    myCad.ActiveDocument.Utility.GetEntity(ref entity, ref picked, "Select a LINE or a LWPOLYLINE. ");
                    string name = ((IntelliCAD.Entity)entity).EntityName;
                    if (name == "AcDbPolyline")
                    {
                        LineCoords.AddRange((double[])myCad.Library.ConvertPointsToArray(((IntelliCAD.LWPolyline)entity).Coordinates, false));
                        return 1;
                    }
                    if (name == "AcDbLine")
                    {
                        var line = (IntelliCAD.Line)entity;
                        LineCoords.AddRange(new[] { line.StartPoint.x, line.StartPoint.y, line.EndPoint.x, line.EndPoint.y });
                        return 1;
                    }
                    return 2;
                }
                catch (Exception)
                {
                    return 3;
                }
            }

            /// <summary>A new, empty selection set of that name: one left by an earlier run is deleted first.</summary>
            private IntelliCAD.SelectionSet NewSelectionSet(string name)
            {
                foreach (IntelliCAD.SelectionSet set in myCad.ActiveDocument.SelectionSets)
                {
                    if (set.Name == name)
                    {
                        set.Delete();
                        break;
                    }
                }
                return myCad.ActiveDocument.SelectionSets.Add(name);
            }
        }
    }
}

namespace ClassLibrary1.Licensing
{
    // The product's licence check: a licence only while lorlefen is registered or in trial.
    public class CadLicenseProvider : ProductLicenseProvider { }
}
