// This connector's own part of its completed class. The shared part (Prompt, Update, GetPoint, GetCorner,
// GetReal, the my* entity types) is IntelliCadShared/ConnectorBase.cs, linked into the project.
namespace pelvodex2020
{
    public partial class pelvodex2020_x64
    {
        public partial class Class_CadCommands_Pelvodex : IntelliCadShared.ConnectorBase
        {
            protected override IntelliCAD.Application App => _cadApp_pelvodex;
        }
    }
}
