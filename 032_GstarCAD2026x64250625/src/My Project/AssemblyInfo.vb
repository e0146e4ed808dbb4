' The connectors that call this part's Module1 (a Friend module).
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("nanocad_5")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("norreNor")>
