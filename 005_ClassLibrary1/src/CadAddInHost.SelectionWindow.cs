/*
 * Records each layer of the active drawing into layerList, then asks the user for a window by a
 * first point and an opposite corner. It fills activeSelection with the entities crossing that
 * window. Both fields and the application object are shared with the rest of the class.
 */
using System.Web;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Reflection;
using ZALDELIX;
using StringResources = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk;

namespace ClassLibrary1
{
    public partial class CadAddInHost
    {
        public partial class Class_CadCommands_Zwcad
        {
            public void selectAllEntitiesWindow()
            {
                // When this resource call returns true, the whole method does nothing.
                if (StringResources.eWVHxdvdya(48)) { }
                else
                {
                    try
                    {
                        // Any exception from activation is cleared and ignored, so the prompts
                        // still run.
                        myAppActivate();
                    }
                    catch (Exception ex)
                    {
                        ProjectData.SetProjectError(ex);
                        ProjectData.ClearProjectError();
                    }
                    Prompt(StringResources.ekyHrWWdEQ(4502));
                    Prompt(
                        StringResources.ekyHrWWdEQ(4604));
                    double[] startpt;
                    double[] endpt;
                    // Clearing first stops repeated calls from adding the same layers twice.
                    layerList.Clear();
                    foreach (ZcadLayer layer in application.ActiveDocument.Layers)
                    {
                        mylayer layerItem = new mylayer();
                        layerItem.LayerName = layer.Name;
                        layerItem.LayerColor = layer.TrueColor.ColorIndex.ToString();
                        layerItem.LayerOn = layer.LayerOn;
                        layerItem.layerFreeze = layer.Freeze;
                        // The lineweight enum is cast to its integer value before being stored as
                        // text.
                        layerItem.Layerlineweight = ((int)layer.Lineweight).ToString();
                        layerList.Add(layerItem);
                    }

                    startpt = new double[3] {0, 0, 0};
                    endpt = new double[3] {0, 0, 0};
                    startpt = (double[])application.ActiveDocument.Utility.GetPoint(Missing.Value,
                        StringResources.ekyHrWWdEQ(4612));
                    // GetCorner takes startpt as the fixed corner, so the user drags a rectangle
                    // from it.
                    endpt = (double[])application.ActiveDocument.Utility.GetCorner(startpt,
                        StringResources.ekyHrWWdEQ(4688));
                    try
                    {
                        // If Add throws, the catch deletes the set found by a second resource name
                        // and calls Add again. An exception from that retry is not caught.
                        activeSelection = application.ActiveDocument.SelectionSets
                            .Add(StringResources.ekyHrWWdEQ(4764));
                    }
                    catch (Exception ex)
                    {
                        ProjectData.SetProjectError(ex);
                        application.ActiveDocument.SelectionSets
                            .Item(StringResources.ekyHrWWdEQ(4804)).Delete();
                        activeSelection = application.ActiveDocument.SelectionSets.Add(
                            StringResources.ekyHrWWdEQ(4844));
                        ProjectData.ClearProjectError();
                    }

                    // Crossing mode also takes entities that only cross the window's edge.
                    activeSelection.Select(ZcSelect.zcSelectionSetCrossing, startpt, endpt, Missing.Value,
                        Missing.Value);
                }
            }
        }
    }
}
