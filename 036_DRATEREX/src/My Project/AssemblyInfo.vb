' The tests (tests/036_DRATEREX.Tests) drive the forms through their Friend controls.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("036_DRATEREX.Tests")>
