' Lets the test project (tests/Tests.vbproj, assembly "Tests") reach the program's Friend members,
' such as My.Settings. The build writes no assembly attributes itself (GenerateAssemblyInfo is off).
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Tests")>
