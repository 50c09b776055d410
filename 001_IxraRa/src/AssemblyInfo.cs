// The test project reaches the engine classes behind the components.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("IxraRa.Tests")]
