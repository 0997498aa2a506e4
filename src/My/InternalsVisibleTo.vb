' Build: lets the tests reach Friend members (the vbproj's InternalsVisibleTo item is not generated while GenerateAssemblyInfo is false).
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("LabelPrintClient.Tests")>
