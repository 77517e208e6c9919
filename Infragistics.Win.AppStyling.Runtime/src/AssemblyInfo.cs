using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("AppStyling.Tests")]
