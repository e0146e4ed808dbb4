// This connector's own part of its completed class. The shared part (the members lorlefen calls that the
// connector's own files lack, the my* entity types) is IntelliCadShared/ConnectorBase.cs, linked into the project.
namespace pelvodex2020
{
    public partial class pelvodex2020_x64
    {
        public partial class Class_CadCommands_Pelvodex : IntelliCadShared.ConnectorBase
        {
            protected override IntelliCAD.Application App => _cadApp_pelvodex;
            // Its own selectEntitiesToExportToKml fills these: the shared KML export reads them.
            protected override IntelliCAD.SelectionSet KmlSelection => _selSetEntities;
            protected override System.Collections.Generic.List<mylayer> KmlLayers => kmlLayers;
        }
    }
}
