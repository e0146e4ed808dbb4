' The connectors that show this part's Form_msg set its labels, which are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("acad2025_x64")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("nanocad_5")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("zwcad2025_x64")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("acad2009_x32_300")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("bricscad_2025")>
