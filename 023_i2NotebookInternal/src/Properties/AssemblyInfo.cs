using System.Runtime.CompilerServices;

// The chart model implements this assembly's internal interfaces; the tests fill collections through them.
[assembly: InternalsVisibleTo("i2.Notebook.Internal.ChartModel")]
[assembly: InternalsVisibleTo("i2.Notebook.Internal.Tests")]
