' Stand-in for the CDO.Message COM class (Collaboration Data Objects) on this host: Send drops the message as an .eml file into a pickup folder.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' A mail message made by CreateObject("CDO.Message"). Send writes it, as a MIME message with the
''' HTML body and the attached files, into the pickup folder that a mail service would collect.
''' </summary>
<ComVisible(True), ProgId("CDO.Message")>
Public Class Message

    Private ReadOnly mcolAttachments As New List(Of String)

    Public Property Configuration As Object
    Public Property [To] As String
    Public Property CC As String
    Public Property BCC As String
    Public Property Subject As String
    Public Property HTMLBody As String

    ''' <summary>The folder that Send writes into: CDO\Pickup under the temp folder.</summary>
    Private Shared ReadOnly Property PickupFolder As String
        Get
            Return Path.Combine(Path.GetTempPath(), "CDO", "Pickup")
        End Get
    End Property

    Public Sub AddAttachment(ByVal strFile As String)
        mcolAttachments.Add(strFile)
    End Sub

    ''' <summary>Writes the message to a new .eml file in the pickup folder.</summary>
    Public Sub Send()
        Dim sb As New StringBuilder
        Dim strBoundary As String = "----=_Part_" & Guid.NewGuid().ToString("N")
        Dim strFile As String

        If String.IsNullOrEmpty([To]) AndAlso String.IsNullOrEmpty(CC) AndAlso String.IsNullOrEmpty(BCC) Then
            Throw New InvalidOperationException("At least one recipient is required, but none were found.")
        End If
        AddHeader(sb, "To", [To])
        AddHeader(sb, "Cc", CC)
        AddHeader(sb, "Bcc", BCC)
        AddHeader(sb, "Subject", EncodeHeader(Subject))
        AddHeader(sb, "Date", DateTime.Now.ToString("ddd, dd MMM yyyy HH:mm:ss ", Globalization.CultureInfo.InvariantCulture) & DateTime.Now.ToString("zzz").Replace(":", ""))
        AddHeader(sb, "MIME-Version", "1.0")
        AddHeader(sb, "Content-Type", "multipart/mixed; boundary=""" & strBoundary & """")
        sb.Append(vbCrLf)
        AddPart(sb, strBoundary, "text/html; charset=utf-8", Nothing, Encoding.UTF8.GetBytes(If(HTMLBody, "")))
        For Each strFile In mcolAttachments
            AddPart(sb, strBoundary, "application/octet-stream; name=""" & Path.GetFileName(strFile) & """", _
                    "attachment; filename=""" & Path.GetFileName(strFile) & """", File.ReadAllBytes(strFile))
        Next
        sb.Append("--" & strBoundary & "--" & vbCrLf)

        Directory.CreateDirectory(PickupFolder)
        File.WriteAllText(Path.Combine(PickupFolder, Guid.NewGuid().ToString("N") & ".eml"), sb.ToString(), Encoding.ASCII)
    End Sub

    Private Shared Sub AddHeader(ByVal sb As StringBuilder, ByVal strName As String, ByVal strValue As String)
        If Not String.IsNullOrEmpty(strValue) Then sb.Append(strName & ": " & strValue & vbCrLf)
    End Sub

    Private Shared Sub AddPart(ByVal sb As StringBuilder, ByVal strBoundary As String, ByVal strType As String, ByVal strDisposition As String, ByVal abytContent As Byte())
        sb.Append("--" & strBoundary & vbCrLf)
        AddHeader(sb, "Content-Type", strType)
        AddHeader(sb, "Content-Disposition", strDisposition)
        AddHeader(sb, "Content-Transfer-Encoding", "base64")
        sb.Append(vbCrLf & Convert.ToBase64String(abytContent, Base64FormattingOptions.InsertLineBreaks) & vbCrLf)
    End Sub

    ''' <summary>Header text outside ASCII goes into an RFC 2047 encoded word.</summary>
    Private Shared Function EncodeHeader(ByVal strValue As String) As String
        If strValue Is Nothing OrElse Encoding.UTF8.GetByteCount(strValue) = strValue.Length Then Return strValue
        Return "=?utf-8?B?" & Convert.ToBase64String(Encoding.UTF8.GetBytes(strValue)) & "?="
    End Function

End Class
