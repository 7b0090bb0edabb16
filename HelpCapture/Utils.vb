Imports System.IO

''' <summary>
''' Small helpers shared by the capture, the object model and the options dialog.
''' </summary>
Friend Module Utils

    ''' <summary>
    ''' False keeps ShowMessage quiet; Capture.Execute sets it from Capture.DisplayAlerts for the
    ''' length of a capture.
    ''' </summary>
    Friend DisplayAlerts As Boolean = True

    ''' <summary>
    ''' Shows a message box unless alerts are switched off; then nothing is shown and None is
    ''' returned.
    ''' </summary>
    Friend Function ShowMessage(ByVal strText As String, ByVal strCaption As String, _
                                ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, _
                                ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
        If Not DisplayAlerts Then Return DialogResult.None
        Return MessageBox.Show(strText, strCaption, buttons, icon, defaultButton)
    End Function

    ''' <summary>
    ''' File extension of an image format, e.g. stcsiPng gives ".png" (or "png" without the dot).
    ''' The default format is the one set in the options.
    ''' </summary>
    Friend Function GetImageExtension(ByVal format As Application.stcsiSaveImageFormat, ByVal blnWithDot As Boolean) As String
        Dim intIndex As Integer = CInt(format)
        If intIndex < 0 OrElse intIndex >= ConfigManager.Options.ImageFormats.Length Then
            intIndex = AppSettings.ImageFormat
        End If
        Return If(blnWithDot, ".", "") & ConfigManager.Options.ImageFormats(intIndex)
    End Function

    ''' <summary>
    ''' File extension of a text format: stcstXML gives ".xml", stcstHTML ".htm". The default
    ''' format is AppSettings.TextFormat.
    ''' </summary>
    Friend Function GetTextExtension(ByVal format As Application.stcstSaveTextFormat, ByVal blnWithDot As Boolean) As String
        If format = Application.stcstSaveTextFormat.stcstDefault Then
            format = CType(AppSettings.TextFormat, Application.stcstSaveTextFormat)
        End If
        Return If(blnWithDot, ".", "") & If(format = Application.stcstSaveTextFormat.stcstXML, "xml", "htm")
    End Function

    ''' <summary>
    ''' Whole text of a file. When it cannot be read, returns "" and puts the reason into
    ''' strErrInfo.
    ''' </summary>
    Friend Function GetFileContents(ByVal strFullPath As String, Optional ByRef strErrInfo As String = "") As String
        Try
            Return File.ReadAllText(strFullPath)
        Catch ex As Exception
            strErrInfo = ex.Message
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Writes text to a file, replacing it. Returns False and puts the reason into strErrInfo
    ''' when it cannot be written.
    ''' </summary>
    Friend Function SaveTextToFile(ByVal strData As String, ByVal strFullPath As String, Optional ByRef strErrInfo As String = "") As Boolean
        Try
            File.WriteAllText(strFullPath, strData)
            Return True
        Catch ex As Exception
            strErrInfo = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when both names lead to the same file or folder once made absolute, ignoring a
    ''' trailing separator (and case where the file system ignores it). Names that are not valid
    ''' paths never match.
    ''' </summary>
    Friend Function DidFileNamesPointToSameFile(ByVal strFileName1 As String, ByVal strFileName2 As String) As Boolean
        Dim comparison As StringComparison = StringComparison.Ordinal
        If Path.DirectorySeparatorChar = "\"c Then comparison = StringComparison.OrdinalIgnoreCase
        Try
            Return String.Equals(Path.GetFullPath(strFileName1).TrimEnd(Path.DirectorySeparatorChar), _
                                 Path.GetFullPath(strFileName2).TrimEnd(Path.DirectorySeparatorChar), comparison)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Raises an exception on purpose, to try the unhandled-exception report (Screenshot runs it
    ''' when exception.txt lies beside the program).
    ''' </summary>
    Friend Sub GenerateException()
        Throw New InvalidOperationException("Exception generated on purpose because exception.txt lies beside the program.")
    End Sub

End Module
