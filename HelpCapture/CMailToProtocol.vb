' CMailToProtocol.vb -- code for sending the report via e-mail
'
Option Explicit On
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Drawing.Imaging

''' <summary>
''' Holds the message parts set through write-only properties. Send tries CDO first and falls back
''' to a mailto URL.
''' </summary>
Friend Class CMailToProtocol

  ' Module name without namespace
  Private Const mcstrModuleName = "CMailToProtocol"
  '
  ' Message
  Private mstrAddrTo As String
  Private mstrAddrCC As String
  Private mstrAddrBCC As String
  Private mstrSubject As String
  Private mstrBodyText As String
  Dim mcolAttachments As New Collection
  ' When true, the body text is truncated to less than 2000
  ' at the last Cr Lf (with character limit 2000 we may end up
  ' chopping the thing up anyway). When false, chop at exactly
  ' 2000 and insert a ...
  Dim mfTruncateUntilLastVbCrlf As Boolean = True
  ' ShellExecute provided by Windows
  Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

  ' Properties
  Friend WriteOnly Property AddrTo() As String
    Set(ByVal Value As String)
      mstrAddrTo = Value
    End Set
  End Property
  Friend WriteOnly Property AddrCC() As String
    Set(ByVal Value As String)
      mstrAddrCC = Value
    End Set
  End Property
  Friend WriteOnly Property AddrBCC() As String
    Set(ByVal Value As String)
      mstrAddrBCC = Value
    End Set
  End Property
  Friend WriteOnly Property Subject() As String
    Set(ByVal Value As String)
      mstrSubject = Value
    End Set
  End Property
  Friend WriteOnly Property BodyText() As String
    Set(ByVal Value As String)
      mstrBodyText = Value
    End Set
  End Property
  Friend WriteOnly Property TruncateUntilLastVbCrlf() As Boolean
    Set(ByVal Value As Boolean)
      mfTruncateUntilLastVbCrlf = Value
    End Set
  End Property
  Friend Sub AddAttachment(ByVal strAttachment As String)
    mcolAttachments.Add(strAttachment)
  End Sub
  ' Send the message
  Public Function Send() As Boolean
    Const strFunctionName As String = "Send"
    Dim strOperation As String
    Dim strOut As String
    Dim strParameters As String
    Dim strDirectory As String
    Dim iParmPos As Integer

    ' Try CDO first.
    If SendMailByCDO() Then
      Utils.ShowMessage("The report has been sent to " + mstrAddrTo, AppSettings.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
      Return True
    End If
    '
    ' ShellExecute a mailto: URL; it must be 2k in length or less
    ' Parameters: to=, subject=, cc=, bcc=, body=
    ' Note: Does not allow attachments.
    '
    strOut = "mailto:" & mstrAddrTo & "?"
    ' Len of an unset (Nothing) string is 0, so addresses that were never set are left out.
    If Len(mstrAddrCC) > 0 Then
      strOut = strOut & "CC=" & mstrAddrCC & "&"
    End If
    If Len(mstrAddrBCC) > 0 Then
      strOut = strOut & "BCC=" & mstrAddrBCC & "&"
    End If
    ' CDO has already run, so only the fallback sees these encoded fields. Percent signs,
    ' ampersands and hashes are encoded first, then CR LF pairs and spaces; every other character
    ' goes into the URL as given.
    mstrSubject = Replace(Replace(Replace(mstrSubject, "%", "%25"), "&", "%26"), "#", "%23")
    mstrSubject = Replace(mstrSubject, vbCrLf, "%0d%0a")
    mstrSubject = Replace(mstrSubject, " ", "%20")
    strOut = strOut & "Subject=" & mstrSubject & "&"
    mstrBodyText = Replace(Replace(Replace(mstrBodyText, "%", "%25"), "&", "%26"), "#", "%23")
    mstrBodyText = Replace(mstrBodyText, vbCrLf, "%0d%0a")
    mstrBodyText = Replace(mstrBodyText, " ", "%20")
    strOut = strOut & "Body=" & mstrBodyText
    If Len(strOut) > 2000 Then
      strOut = Left$(strOut, 2000) & "..."
      If mfTruncateUntilLastVbCrlf Then
        For iParmPos = Len(strOut) To 1 Step -1
          ' The loop starts at the end, so it finds the last encoded line break. Keeping
          ' iParmPos + 5 characters keeps the whole six-character "%0d%0a". If one starts at
          ' 1990, 1995 characters are kept and the earlier "..." is dropped. If none is found,
          ' the result stays at 2000 characters plus "...".
          If Mid(strOut, iParmPos, 6) = "%0d%0a" Then
            strOut = Left$(strOut, iParmPos + 5) & "..."
            Exit For
          End If
        Next
      End If
    End If
    ' strOperation, strParameters and strDirectory are never assigned, so ShellExecute gets
    ' Nothing for the verb, parameters and directory.
    iParmPos = ShellExecute(0, strOperation, strOut, strParameters, strDirectory, 1)
    ' ShellExecute reports success with a value above 32.
    If iParmPos <= 32 Then
      Return False
    End If
    Return True
  End Function
  ' Return True if the e-mail is sent. If CDO is unavailable, return false and the
  ' caller will use an alternative method.
  Private Function SendMailByCDO() As Boolean
    Const cstrSource = mcstrModuleName & "::SendMailByCDO"

    ' Any failure, including CDO not being registered, ends in False, and Send then falls back
    ' to mailto.
    Try
      Dim oMessage As Object = CreateObject("CDO.Message")

      Dim oConfiguration As Object = CreateObject("CDO.Configuration")
      Dim oFields As Object = oConfiguration.Fields

      ' Set our mail server
      With oMessage
        .Configuration = oConfiguration

        Dim strParm As String

        strParm = mstrAddrTo
        If Len(strParm) <> 0 Then
          .To = strParm
        End If
        strParm = mstrAddrCC
        If Len(strParm) <> 0 Then
          .CC = strParm
        End If
        strParm = mstrAddrBCC
        If Len(strParm) <> 0 Then
          .BCC = strParm
        End If
        strParm = mstrSubject
        If Len(strParm) <> 0 Then
          .Subject = strParm
        End If
        ' Replace vbCrLf with html breaks
        strParm = Replace(mstrBodyText, vbCrLf, "<br>")
        If Len(strParm) <> 0 Then
          .HTMLBody = strParm
        End If

        If mcolAttachments.Count <> 0 Then
          Dim iAttachment As Integer

          ' A VB Collection is 1-based, so the loop runs from 1 to Count.
          For iAttachment = 1 To mcolAttachments.Count
            strParm = mcolAttachments.Item(iAttachment).ToString
            If Len(strParm) <> 0 Then
              ' Attach if file exists
              If System.IO.File.Exists(strParm) Then
                .AddAttachment(strParm)
              End If
            End If
          Next
        End If
        .Send()
      End With
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

End Class
