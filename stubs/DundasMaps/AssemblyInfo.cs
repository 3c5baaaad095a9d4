// Stand-in for the map control's core, written from the calls in this folder and in 007; not the vendor's code.
// Lets the test project reach the internal types (editors, renderers, designer, converters).
using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("Compass.Tests")]
[assembly: InternalsVisibleTo("maptest")]
