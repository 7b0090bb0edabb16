' UnhandledExceptionManager.vb -- reports the exceptions that nothing else catches
'
Option Explicit On
Imports System.Threading
Imports HelpCapture

Namespace Global.ExceptionManager

    ''' <summary>
    ''' Reports an exception that nothing catches, on the UI thread or in any other thread of the
    ''' application domain, instead of letting the program end silently. The report shows the error
    ''' and offers sending it by e-mail to AppSettings.EmailTo through CMailToProtocol.
    ''' </summary>
    Public Class UnhandledExceptionManager

        ''' <summary>
        ''' Installs the handling for the UI thread (exceptions in menu actions, captures, timers)
        ''' and for the application domain. Installing it again replaces the earlier handlers.
        ''' </summary>
        Public Shared Sub [AddHandler]()
            RemoveHandler System.Windows.Forms.Application.ThreadException, AddressOf ThreadExceptionHandler
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf ThreadExceptionHandler
            RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionHandler
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionHandler
        End Sub

        Private Shared Sub ThreadExceptionHandler(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
            ShowReport(e.Exception)
        End Sub

        Private Shared Sub UnhandledExceptionHandler(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
            ShowReport(DirectCast(e.ExceptionObject, Exception))
        End Sub

        ''' <summary>
        ''' The report text: program, version, date, system and the exception with its inner
        ''' exceptions and stack traces. Its lines end in CR LF, as CMailToProtocol expects.
        ''' </summary>
        Friend Shared Function BuildReport(ByVal ex As Exception) As String
            Dim strReport As String

            strReport = AppSettings.AppTitle & " " & AppSettings.AppVersion & " has met an error that it does not handle." & vbCrLf & _
                        vbCrLf & _
                        "Date: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & vbCrLf & _
                        "System: " & Environment.OSVersion.ToString() & ", runtime " & AppSettings.RuntimeVersion & vbCrLf & _
                        "Program: " & AppSettings.AppPath & vbCrLf & _
                        vbCrLf & _
                        ex.ToString()
            ' Exception.ToString ends its lines in Environment.NewLine, a bare LF on this host.
            Return Replace(Replace(strReport, vbCrLf, vbLf), vbLf, vbCrLf)
        End Function

        ''' <summary>
        ''' Sends the report by e-mail to the EmailTo option through CMailToProtocol (CDO first, a
        ''' mailto link if that fails).
        ''' </summary>
        Friend Shared Function SendReport(ByVal strReport As String) As Boolean
            Dim mail As New CMailToProtocol

            mail.AddrTo = AppSettings.EmailTo
            mail.Subject = AppSettings.AppTitle & " " & AppSettings.AppVersion & " error report"
            mail.BodyText = strReport
            Return mail.Send()
        End Function

        ''' <summary>
        ''' Shows the report in a dialog (frmUnhandledException) whose Send button mails it. The
        ''' program goes on running afterwards.
        ''' </summary>
        Friend Shared Sub ShowReport(ByVal ex As Exception)
            Dim strReport As String = BuildReport(ex)
            Dim frm As New Form
            Dim lblMessage As New Label
            Dim txtReport As New TextBox
            Dim btnSend As New Button
            Dim btnClose As New Button

            With lblMessage
                .Text = AppSettings.AppTitle & " has met an error. You can send this report to " & AppSettings.EmailTo & " by e-mail."
                .SetBounds(8, 8, 484, 32)
            End With
            With txtReport
                .Name = "txtReport"
                .Multiline = True
                .ReadOnly = True
                .ScrollBars = ScrollBars.Both
                .WordWrap = False
                .Text = strReport
                .SetBounds(8, 44, 484, 240)
            End With
            With btnSend
                .Name = "btnSend"
                .Text = "&Send report"
                .DialogResult = DialogResult.OK
                .SetBounds(304, 292, 92, 26)
            End With
            With btnClose
                .Name = "btnClose"
                .Text = "&Close"
                .DialogResult = DialogResult.Cancel
                .SetBounds(400, 292, 92, 26)
            End With
            With frm
                .Name = "frmUnhandledException"
                .Text = AppSettings.AppTitle
                .FormBorderStyle = FormBorderStyle.FixedDialog
                .MinimizeBox = False
                .MaximizeBox = False
                .ShowInTaskbar = True
                .TopMost = True
                .StartPosition = FormStartPosition.CenterScreen
                .ClientSize = New Size(500, 326)
                .Controls.AddRange(New Control() {btnSend, btnClose, lblMessage, txtReport})
                .AcceptButton = btnSend
                .CancelButton = btnClose
            End With

            If frm.ShowDialog() = DialogResult.OK Then
                SendReport(strReport)
            End If
            frm.Dispose()
        End Sub

    End Class

End Namespace
