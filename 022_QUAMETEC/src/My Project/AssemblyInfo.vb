' The part's tests (tests/022_QUAMETEC.Tests) drive its forms and modules, which are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("022_QUAMETEC.Tests")>
