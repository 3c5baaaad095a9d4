' The window's tests (tests/Compass.Tests/MainWindowTests.vb) drive its menu items and start page,
' which are Friend, as the program does.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Compass.Tests")>
