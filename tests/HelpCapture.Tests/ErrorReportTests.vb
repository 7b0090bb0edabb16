Imports System.Linq
Imports System.Text
Imports System.Text.RegularExpressions
Imports ExceptionManager

''' <summary>
''' The error report: an exception that nothing catches in the UI thread reaches
''' UnhandledExceptionManager, whose report dialog sends it through CMailToProtocol (CDO), which
''' leaves a message file in the pickup folder.
''' </summary>
Public Class ErrorReportTests

    Private Shared ReadOnly PickupFolder As String = Path.Combine(Path.GetTempPath(), "CDO", "Pickup")

    <Fact>
    Public Sub UncaughtExceptionShowsReportWhoseSendButtonMailsIt()
        TestEnvironment.ResetSettings()
        UnhandledExceptionManager.AddHandler()
        Directory.CreateDirectory(PickupFolder)
        Dim astrBefore As New HashSet(Of String)(Directory.GetFiles(PickupFolder))
        Dim strShown As String = Nothing
        Dim fPainted As Boolean
        Dim iTicks As Integer

        Using frm As New Form, tmr As New Timer With {.Interval = 200}
            ' Paint comes through the message loop, as a menu click does.
            AddHandler frm.Paint, Sub()
                                      If fPainted Then Exit Sub
                                      fPainted = True
                                      Utils.GenerateException()
                                  End Sub
            AddHandler tmr.Tick, Sub()
                                     iTicks += 1
                                     If iTicks > 50 Then frm.Close()   ' no report within 10 s
                                     For Each f As Form In New List(Of Form)(System.Windows.Forms.Application.OpenForms.Cast(Of Form)())
                                         If f.Name = "frmUnhandledException" Then
                                             strShown = f.Controls("txtReport").Text
                                             DirectCast(f.Controls("btnSend"), Button).PerformClick()
                                         ElseIf f IsNot frm Then
                                             f.Close()   ' the "report has been sent" message
                                         ElseIf strShown IsNot Nothing AndAlso System.Windows.Forms.Application.OpenForms.Count = 1 Then
                                             frm.Close()
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            System.Windows.Forms.Application.Run(frm)
        End Using

        Assert.NotNull(strShown)
        Assert.Contains(AppSettings.AppTitle, strShown)
        Dim exGenerated As Exception = Record.Exception(Sub() Utils.GenerateException())
        Assert.Contains(exGenerated.GetType().FullName & ": " & exGenerated.Message, strShown)

        Dim astrNew As String() = Directory.GetFiles(PickupFolder).Where(Function(f) Not astrBefore.Contains(f)).ToArray()
        Assert.Single(astrNew)
        Dim strMail As String = File.ReadAllText(astrNew(0))
        Assert.Contains("To: " & AppSettings.EmailTo & vbCrLf, strMail)
        Assert.Contains("Subject: " & AppSettings.AppTitle & " " & AppSettings.AppVersion & " error report" & vbCrLf, strMail)
        Dim strBody As String = Encoding.UTF8.GetString(Convert.FromBase64String( _
            Regex.Match(strMail, "text/html; charset=utf-8\r\nContent-Transfer-Encoding: base64\r\n\r\n([^-]+)").Groups(1).Value))
        ' The report's line breaks become HTML breaks.
        Assert.Equal(Replace(strShown, vbCrLf, "<br>"), strBody)
    End Sub

    ''' <summary>
    ''' When CDO cannot send (no recipient), Send falls back to a mailto URL opened by the desktop
    ''' (xdg-open, here a script that notes the URL): spaces, line breaks, percent signs, ampersands
    ''' and hashes encoded, and a URL over 2000 characters cut after its last whole line break.
    ''' </summary>
    <Fact>
    Public Sub SendFallsBackToMailtoUrlCutAtLastLineBreak()
        Dim strBin As String = Path.Combine(TestEnvironment.TempHome, "bin")
        Dim strOpened As String = Path.Combine(strBin, "opened.txt")
        Directory.CreateDirectory(strBin)
        File.WriteAllText(Path.Combine(strBin, "xdg-open"), "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > """ & strOpened & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(strBin, "xdg-open") & """").WaitForExit()
        Dim strPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", strBin & ":" & strPath)
        Try
            Dim objMail As New CMailToProtocol With {.Subject = "Error report #1 & 100%"}
            objMail.BodyText = String.Join(vbCrLf, Enumerable.Repeat("line of the report", 150))
            Assert.True(objMail.Send())
            For i As Integer = 1 To 50
                If File.Exists(strOpened) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Dim strUrl As String = File.ReadAllText(strOpened)
            Assert.StartsWith("mailto:?Subject=Error%20report%20%231%20%26%20100%25&Body=line%20of%20the%20report%0d%0aline", strUrl)
            Assert.EndsWith("report%0d%0a...", strUrl)
            Assert.InRange(strUrl.Length, 1980, 2003)
        Finally
            Environment.SetEnvironmentVariable("PATH", strPath)
        End Try
    End Sub

End Class
