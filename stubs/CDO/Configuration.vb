' Stand-in for the CDO.Configuration COM class (Collaboration Data Objects) on this host.
Imports System.Runtime.InteropServices

''' <summary>
''' The settings of a CDO message, made by CreateObject("CDO.Configuration"). Fields holds the
''' named configuration values; Message.Send always uses the pickup folder.
''' </summary>
<ComVisible(True), ProgId("CDO.Configuration")>
Public Class Configuration

    Public ReadOnly Property Fields As New Dictionary(Of String, Object)

End Class
