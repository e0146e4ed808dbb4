// This connector's own part of its completed class. The shared part (the members lorlefen calls that the
// connector's own files lack, the my* entity types) is IntelliCadShared/ConnectorBase.cs, linked into the project.
using System;
using System.Collections.Generic;

namespace pelvodex2025
{
    public partial class pelvodex2025_x64
    {
        public partial class Class_CadCommands_Pelvodex : IntelliCadShared.ConnectorBase
        {
            protected override IntelliCAD.Application App => intelli;

            // The KML export writes each layer's folder through this connector's own KML classes; a style is referred to as #id.
            protected override string KmlFolder(string layerName, List<KmlMark> marks, List<KmlPath> paths, string altitudeMode, int tessellate, double lineWidth)
            {
                var f = new folder();
                f.setName(layerName);
                foreach (var m in marks)
                {
                    f.addPlacemarkStyle(new placemarkStyle { styleName = m.Style, color = m.Color, iconScale = m.IconScale, iconPath = m.IconPath, textHeight = m.LabelScale });
                    f.addPlacemark(new Placemark { name = m.Name, styleName = "#" + m.Style, altitudeMode = altitudeMode, lng = m.Lon, lat = m.Lat, z = m.Z });
                }
                foreach (var p in paths)
                {
                    f.addPathStyle(new pathStyle { styleName = p.Style, color = p.Color, lineWidth = lineWidth });
                    f.addPath(new Path { name = "", styleName = "#" + p.Style, altitudeMode = altitudeMode, tessellate = tessellate.ToString(), coordinates = p.Coordinates });
                }
                // One folder a line: the writer ends a folder with no line break.
                return new KmlWriter().createFoldersContent(f) + "\r\n";
            }

            private static string doubleToString(double myNumber)
            {
                string space = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
                if (space == ".") return myNumber.ToString();
                return myNumber.ToString().Replace(space, ".");
            }
        }
    }
}

namespace Dorteren2000_2025
{
    // The product's licence check: a licence only while lorlefen is registered or in trial.
    public class DorterenLicenseProvider : ProductLicenseProvider { }
}
