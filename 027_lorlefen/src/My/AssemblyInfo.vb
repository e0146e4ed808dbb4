Imports System.Runtime.CompilerServices

' The tests reach the forms' controls and My.Settings, which are Friend.
<Assembly: InternalsVisibleTo("lorlefen.Tests")>
