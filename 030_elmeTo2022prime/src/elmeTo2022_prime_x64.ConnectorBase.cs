// This connector's own part of its completed class. The shared part (the members lorlefen calls that the
// connector's own files lack, the my* entity types) is IntelliCadShared/ConnectorBase.cs, linked into the project.
namespace elmeTo2022_prime
{
    public partial class elmeTo2022_prime_x64
    {
        public partial class Class_CadCommands_elmeTo : IntelliCadShared.ConnectorBase
        {
            protected override IntelliCAD.Application App => cadApp;
        }
    }
}
