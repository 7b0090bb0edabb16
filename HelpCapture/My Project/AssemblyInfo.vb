Imports System.Reflection
Imports System.Runtime.CompilerServices

<Assembly: AssemblyTitle("Help Capture")>
<Assembly: AssemblyDescription("Captures a window's picture and accessible objects into images, help documents and drag-and-drop items.")>
<Assembly: AssemblyCompany("Help Generator")>
<Assembly: AssemblyProduct("Help Capture")>
<Assembly: AssemblyCopyright("Copyright © Help Generator")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: InternalsVisibleTo("HelpCapture.Tests")>
