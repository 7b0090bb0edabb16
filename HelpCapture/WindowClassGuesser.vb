''' <summary>
''' Guesses the toolkit a window was made with from its window class name.
''' </summary>
Friend Class WindowClassGuesser

    ''' <summary>
    ''' Class name beginnings and the platform each one shows, compared without regard to case.
    ''' The X11 class names of Java (sun-awt-X11-...) sit beside the Windows ones (SunAwt...).
    ''' </summary>
    Private Shared ReadOnly mastrRules As String(,) = { _
        {"SunAwt", "Java"}, _
        {"sun-awt", "Java"}, _
        {"WindowsForms10.", ".NET Windows Forms"}, _
        {"HwndWrapper[", "WPF"}, _
        {"ThunderRT6", "Visual Basic 6"}, _
        {"Afx:", "MFC"}, _
        {"Qt", "Qt"}, _
        {"gdkWindow", "GTK"}, _
        {"Chrome_WidgetWin", "Chromium"}, _
        {"MozillaWindowClass", "Mozilla"}, _
        {"#32770", "Win32"}}

    ''' <summary>
    ''' Returns the platform shown by the window's class, or an empty string when no rule fits.
    ''' With UseTopLevelWindow the class of the window's top-level window is tried when the
    ''' window's own class shows nothing, since child windows often have generic classes.
    ''' </summary>
    Public Shared Function guess(ByVal hWnd As IntPtr, ByVal UseTopLevelWindow As Boolean) As String
        Dim strPlatform As String = GuessFromClass(hWnd)
        If Len(strPlatform) = 0 AndAlso UseTopLevelWindow Then
            Dim hTop As IntPtr = User32.GetAncestor(hWnd, User32.GA_ROOT)
            If hTop <> IntPtr.Zero AndAlso hTop <> hWnd Then strPlatform = GuessFromClass(hTop)
        End If
        Return strPlatform
    End Function

    Private Shared Function GuessFromClass(ByVal hWnd As IntPtr) As String
        Dim strClass As String
        Using oWindow As New Window(hWnd)
            strClass = oWindow.ClassName
        End Using
        For i As Integer = 0 To mastrRules.GetUpperBound(0)
            If strClass.StartsWith(mastrRules(i, 0), StringComparison.OrdinalIgnoreCase) Then
                Return mastrRules(i, 1)
            End If
        Next
        Return String.Empty
    End Function

End Class
