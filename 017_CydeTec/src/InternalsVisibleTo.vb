' The test projects drive the forms' (Friend) controls as a user would.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CydeTec.Tests")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CydeTec.Search.Tests")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CydeTec.Setting.Tests")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CydeTec.Dialogs.Tests")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SynoVio.Tests")>
