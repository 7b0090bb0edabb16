' Dialog that explains how to run the chosen kind of screen capture. The caller sets WhatCapture
' before showing it, and the title and instruction label are rebuilt from that value on each
' activation. OK can switch off the shared ShowInfoForCapture setting, and Help opens the compiled
' help file.
Imports System.Resources
Public Class frmInfo
    ''' <summary>
    ''' Capture mode set by the caller; it is read only when the form is activated.
    ''' </summary>
    Dim _WhatCapture As Screenshot.hcctCaptureType
    Friend WriteOnly Property WhatCapture() As Screenshot.hcctCaptureType
        Set(ByVal Value As Screenshot.hcctCaptureType)
            _WhatCapture = Value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' Ticking the box only ever clears the flag; an unticked box leaves the setting as it was.
        If Me.chkDoNotShow.Checked Then
            AppSettings.ShowInfoForCapture = False
        End If
        Me.Close()
    End Sub
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        OpenHelp()
    End Sub
    ''' <summary>
    ''' Runs on every activation, so a changed WhatCapture shows the next time the form regains
    ''' focus.
    ''' </summary>
    Private Sub frmInfo_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim strTitle, strText As String
        strTitle = "How to Capture"
        strText = ""
        Select Case _WhatCapture
            Case Screenshot.hcctCaptureType.hcctCaptureWindow
                strText = "Move cursor: set initial capture position" & vbNewLine & _
                    "Drag borders: refine area you want to capture" & vbNewLine & _
                    "Press PrtScn: capture selected area" & vbNewLine & _
                    "Press Esc: abort capture"
            Case Screenshot.hcctCaptureType.hcctCaptureAnimated
                strText = "Move cursor: set initial capture position" & vbNewLine & _
                    "Drag borders: refine area you want to capture" & vbNewLine & _
                    "Press PrtScn: capture selected area" & vbNewLine & _
                    "Press Esc: abort capture"
                ' Animated capture reuses the window text but swaps its one PrtScn line for a
                ' start/stop pair, giving five lines instead of four.
                strText = strText.Replace("Press PrtScn: capture selected area", _
                    "Press PrtScn: start making screenshots" & vbNewLine & _
                    "Press again PrtScn: stop making screenshots")
            ' Any other mode leaves both the title and the text empty.
            Case Else
                strTitle = ""
        End Select
        Me.Text = strTitle
        Me.lblInfo.Text = strText
    End Sub
    Private Sub OpenHelp()
        Dim strHelpPath As String

        strHelpPath = System.IO.Path.Combine(AppSettings.AppPath, "helpcapture.chm")
        ' The help file is expected in AppPath, and the topic comes from the form's help keyword.
        Help.ShowHelp(Me, "file://" & strHelpPath, CNetHelpProvider.GetHelpKeyword(Me))
    End Sub
End Class
