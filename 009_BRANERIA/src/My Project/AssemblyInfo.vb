' The tests drive the forms' own controls (Friend, as the designer declares them).
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("009_BRANERIA.Tests")>
