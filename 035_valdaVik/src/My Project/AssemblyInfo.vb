' The connector that shows this part's Form_msg (Friend labels) and calls GeometryUtils (a Friend module).
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("pelvodex2020_build_200617")>
