Imports System.Text
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' Image-returning functions here hand back new images that the caller must dispose. Failures come
''' back as Nothing rather than as exceptions, except where a native call throws.
''' </summary>
Public Module ScreenshotHelper
    Const cNameModule As String = "ScreenshotHelper"

    Public Function CaptureScreen() As Drawing.Image
        Dim hWnd As IntPtr
        Dim iHwnd As Integer

        hWnd = User32.GetDesktopWindow
        iHwnd = CInt(hWnd)

        ' Width and height come from the primary screen only.
        Return CaptureWindow(iHwnd, False, 0, 0, _
            Screen.PrimaryScreen.Bounds.Width, _
            Screen.PrimaryScreen.Bounds.Height)
    End Function

    Public Function CaptureWindowByHwnd(ByRef hWnd As Integer, Optional ByRef Client As Boolean = False) As Drawing.Image
        Dim r As Rectangle

        If Client Then
            ' The size must match the DC that CaptureWindow picks for the same Client value: the
            ' client area for GetDC, the whole window for GetWindowDC.
            r = User32.GetClientRectangle(CType(hWnd, IntPtr))
        Else
            r = User32.GetWindowRectangle(CType(hWnd, IntPtr))
        End If

        Return CaptureWindow(hWnd, Client, 0, 0, r.Width, r.Height)
    End Function

    Public Function CaptureArea(ByRef hWnd As Integer, ByRef Left As Integer, ByRef Top As Integer, ByRef Width As Integer, ByRef Height As Integer) As Drawing.Image
        ' Client is True here, so Left and Top count from the client area's origin, not from the
        ' window frame.
        Return CaptureWindow(hWnd, True, Left, Top, Width, Height)
    End Function

    Public Function CaptureArea(ByVal hWnd As IntPtr, ByVal rect As Rectangle, Optional ByVal CaptureCursor As Boolean = False) As Bitmap
        ' Client is False here, so rect counts from the window's outer top-left, frame included.
        Return CaptureWindow(hWnd, False, rect.Left, rect.Top, rect.Width, rect.Height, CaptureCursor)
    End Function

    Public Function CaptureActiveWindow(Optional ByRef Client As Boolean = False) As Drawing.Image
        Dim hWnd As IntPtr
        Dim iHwnd As Integer

        hWnd = User32.GetForegroundWindow
        iHwnd = CInt(hWnd)

        ' CaptureWindowByHwnd sizes the capture as the DC that CaptureWindow picks for Client.
        Return CaptureWindowByHwnd(iHwnd, Client)
    End Function

    Public Function CaptureWindow(ByVal hWndSrc As Integer, ByVal Client As Boolean, ByVal LeftSrc As Integer, ByVal TopSrc As Integer, ByVal WidthSrc As Integer, ByVal HeightSrc As Integer) As Drawing.Image
        Return CaptureWindow(New System.IntPtr(hWndSrc), Client, LeftSrc, TopSrc, WidthSrc, HeightSrc)
    End Function

    Public Function CaptureWindow(ByVal hWndSrc As IntPtr, ByVal Client As Boolean, ByVal LeftSrc As Integer, ByVal TopSrc As Integer, ByVal WidthSrc As Integer, ByVal HeightSrc As Integer, Optional ByVal CaptureCursor As Boolean = False) As Drawing.Image
        Dim hDCSrc As IntPtr
        Dim hDCMemory As IntPtr
        Dim hBmp As IntPtr
        Dim hBmpOld As IntPtr
        Dim hPal As IntPtr
        Dim hPalOld As IntPtr
        Dim pal As GDI32.LOGPALETTE
        Dim RasterCapsScrn As Integer
        Dim HasPaletteScrn As Integer
        Dim PaletteSizeScrn As Integer
        Dim Bmp As Bitmap

        ' palPalEntry stays Nothing until Initialize runs in the palette branch, which sizes it
        ' before its first entry is handed to GetSystemPaletteEntries.
        pal = New GDI32.LOGPALETTE

        ' Retrieve the DC of the window.
        If Client Then
            hDCSrc = User32.GetDC(hWndSrc)
        Else
            hDCSrc = User32.GetWindowDC(hWndSrc)
        End If

        ' Create a memory DC compatible with the DC of the window.
        hDCMemory = GDI32.CreateCompatibleDC(hDCSrc)

        ' Create a compatible bitmap which has the same width/height as the capturing range.
        hBmp = GDI32.CreateCompatibleBitmap(hDCSrc, WidthSrc, HeightSrc)

        ' Select the compatible bitmap into the compatible memory DC.
        hBmpOld = GDI32.SelectObject(hDCMemory, hBmp)

        ' If the return is zero then fail
        If hBmp.ToInt32 = 0 Then
            ' Callers must check for Nothing, which is returned when the compatible bitmap could
            ' not be created. Both DCs are given back first.
            GDI32.DeleteDC(hDCMemory)
            User32.ReleaseDC(hWndSrc, hDCSrc)
            Return Nothing
        End If

        ' The following steps are added in order to support converting
        ' between colors when selecting from different monitors with
        ' different color formats (16-bit, 32-bit, etc.)

        ' A compatible bitmap (DDB) in GDI has no color format itself.

        ' It adopts the color properties of the output device when selected
        ' into any device context (DC).

        ' If a monitor returns a DIB to 32-bit GDI from a driver running
        ' in 16-bit mode and the monitor DIB is then selected into a 16-bit
        ' monitor DC, the colors are distorted because GDI translates the
        ' 32-bit colors to 16-bit colors.

        ' Therefore it's important to understand color formats and how
        ' to reassign the color table when capturing bitmaps,

        ' http://support.microsoft.com/support/kb/articles/q186/5/00.asp

        ' --------------------------------------------------------------------------

        ' Obtain the device capabilities of the window to be captured (source bitmap).

        ' --------------------------------------------------------------------------

        ' - Does the source device support a raster operation (bit-block transfer)?
        ' - Does the source device support a palette?
        ' - How many color entries?

        RasterCapsScrn = GDI32.GetDeviceCaps(hDCSrc, GDI32.RASTERCAPS)
        ' The And keeps only the RC_PALETTE bit, so this holds 0 or 256 rather than a Boolean. In
        ' the later tests True converts to -1, so 256 And -1 stays 256 (taken) and 256 And False
        ' gives 0 (skipped).
        HasPaletteScrn = (RasterCapsScrn And GDI32.RC_PALETTE) '  and test
        PaletteSizeScrn = GDI32.GetDeviceCaps(hDCSrc, GDI32.SIZEPALETTE)
        ' Notes:

        ' - If the system returns nonzero for palette size
        '   then the display is in a palette mode (8-bit mode).

        ' - If the system returns zero for palette size then
        '   the display is a high or true color mode (16-bit mode)

        ' - A zero return for palette size is also returned from 
        '   genuine 8-bit adapters, but since this should be a screen
        '   capture DC, we can safely ignore 8-bit devices ;)

        ' --------------------------------------------------------------------------

        ' If the capturing device (window) is a palette device (8bpp) then before
        ' the bitmap is selected into the memory DC, we'll streamline it
        ' by realizing the palette into one half of the memory DC's palette.

        ' --------------------------------------------------------------------------

        If (HasPaletteScrn And (PaletteSizeScrn = 256)) Then

            ' Initialize the structure
            pal.Initialize()

            ' Version is always 768.
            pal.palVersion = &H300

            ' Copy the entry count
            pal.palNumEntries = 256

            ' Retrieve the current system palette.
            GDI32.GetSystemPaletteEntries(hDCSrc, 0, 256, pal.palPalEntry(0))

            ' Create a version of the system palette.
            hPal = GDI32.CreatePalette(pal)

            ' Select the palette to the higher (background) section of the table.
            hPalOld = GDI32.SelectPalette(hDCMemory,
            hPal, 0)

            ' Realize the palette into one half of the capture DC's palette
            GDI32.RealizePalette(hDCMemory)

        Else
            ' NOTE: At this point you should realize some other colors (from a known palette)
            '       into proper palette slots and BITBLT in slightly different colors.

            ' This will assure close color matches between palette and true color devices.

        End If
        ' SourceCopy (SRCCOPY) copies source pixels unchanged. Both DCs must still be open here, so
        ' the copy has to come before the clean-up below.
        GDI32.BitBlt(hDCMemory, 0, 0, WidthSrc, HeightSrc, hDCSrc, LeftSrc, TopSrc, CopyPixelOperation.SourceCopy)
        ' Select what was previously selected into the memory DC.
        hBmp = GDI32.SelectObject(hDCMemory, hBmpOld)

        ' Restore the palette to the memory device
        If (HasPaletteScrn And (PaletteSizeScrn = 256)) Then
            ' The previous palette is selected back before the memory DC is deleted, and the
            ' palette made above is deleted.
            hPal = GDI32.SelectPalette(hDCMemory, hPalOld, 0)
            GDI32.DeleteObject(hPal)
        End If

        ' Clean up.
        GDI32.DeleteDC(hDCMemory)
        ' Each DC obtained with GetDC or GetWindowDC must be released with the same window handle.
        User32.ReleaseDC(hWndSrc, hDCSrc)

        ' hBmp was selected back out of the memory DC before DeleteDC, so it is no longer attached
        ' to a DC when it is turned into a Bitmap. FromHbitmap makes a GDI+ copy of it.
        Bmp = Drawing.Image.FromHbitmap(hBmp)

        If CaptureCursor Then
            Dim b As Bitmap
            ' The cursor is drawn onto a copy, so a failure while drawing only discards the copy
            ' and the plain capture is still returned.
            b = Bmp.Clone
            Try
                Dim P As Bitmap
                Dim XCursor, YCursor As Integer
                P = GetCursor(XCursor, YCursor)
                If P IsNot Nothing Then
                    ' GetCursor returns the cursor's top-left in screen terms, and subtracting the
                    ' screen origin of the source (the window's or client area's origin plus
                    ' LeftSrc, TopSrc) turns it into bitmap coordinates. A cursor at (500,300) in a
                    ' window at (300,100) with LeftSrc 100 and TopSrc 100 is drawn at (100,100).
                    Dim rcSrc As Rectangle = If(Client, User32.GetClientRectangle(hWndSrc), User32.GetWindowRectangle(hWndSrc))
                    Dim Pos As Rectangle = New Rectangle(XCursor - rcSrc.Left - LeftSrc, YCursor - rcSrc.Top - TopSrc, P.Width, P.Height)
                    Using g As Graphics = Graphics.FromImage(b)
                        g.DrawImage(P, Pos)
                        g.Flush()
                    End Using
                    P.Dispose()
                End If
            Catch ex As Exception
                b = Nothing
            End Try
            If b IsNot Nothing Then
                Bmp.Dispose()
                ' Bmp is replaced only when drawing succeeded. The original is disposed first and
                ' b is disposed after it is cloned, so exactly one bitmap is left to the caller.
                Bmp = b.Clone
                b.Dispose()
            End If
        End If

        GC.Collect()

        Return Bmp
    End Function

    Private Function GetCursor(ByRef x As Integer, ByRef y As Integer) As Bitmap

        Dim cci As User32.CURSORINFO
        Dim icoCursor As Icon
        Dim icoInfo As User32.ICONINFO
        Dim result As Bitmap = Nothing

        cci = New User32.CURSORINFO
        ' GetCursorInfo requires cbSize to be set to the structure size before the call, or the
        ' call fails.
        cci.cbSize = Marshal.SizeOf(cci)

        ' // get information on the current cursor
        If (User32.GetCursorInfo(cci) AndAlso
            (cci.flags = 1)) Then

            ' A flags value of 1 means the cursor is showing, so a hidden cursor yields Nothing.
            ' The icon is copied so that the handle destroyed below belongs to this code and not
            ' to the system cursor.
            Dim hicon As IntPtr = User32.CopyIcon(cci.hCursor)

            If (hicon <> IntPtr.Zero) Then
                If (User32.GetIconInfo(hicon, icoInfo)) Then

                    ' GetIconInfo creates a mask bitmap and a color bitmap that the caller must
                    ' delete. Only the hotspot is needed, so both are freed at once.
                    If (icoInfo.hbmMask <> IntPtr.Zero) Then
                        GDI32.DeleteObject(icoInfo.hbmMask)
                    End If

                    If (icoInfo.hbmColor <> IntPtr.Zero) Then
                        GDI32.DeleteObject(icoInfo.hbmColor)
                    End If

                    ' The hotspot is subtracted to get the image's top-left. A pointer at
                    ' (500,300) with hotspot (10,4) gives (490,296). If GetIconInfo fails, x and y
                    ' keep the values the caller passed in.
                    x = cci.ptScreenPos.X - icoInfo.xHotspot
                    y = cci.ptScreenPos.Y - icoInfo.yHotspot

                End If

                ' Icon.FromHandle does not take ownership of hicon, and ToBitmap makes a separate
                ' bitmap, so the handle can be destroyed right after.
                icoCursor = System.Drawing.Icon.FromHandle(hicon)
                result = icoCursor.ToBitmap
                User32.DestroyIcon(hicon)

            End If

        End If

        Return result

    End Function
    Public Function GetScreenshot(ByVal area As Rectangle, ByVal captureCursor As Boolean) As Drawing.Image
        Dim screenshot As Bitmap = Nothing

        Try
            ' A zero or negative width or height makes the Bitmap constructor throw, and the outer
            ' Catch then returns Nothing.
            screenshot = New Bitmap(area.Width, area.Height, Imaging.PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(screenshot)
                g.CopyFromScreen(area.X, area.Y, 0, 0, area.Size, CopyPixelOperation.SourceCopy)
            End Using

            If captureCursor Then
                Try
                    Dim P As Bitmap
                    Dim XCursor, YCursor As Integer
                    P = GetCursor(XCursor, YCursor)
                    If P IsNot Nothing Then
                        ' The cursor is skipped only when it lies wholly left of or above the
                        ' area. Area.Left 100, cursor X 50 and width 32 give 50 + 32 - 100 = -18,
                        ' so it is skipped. Parts past the right or bottom edge are clipped by
                        ' GDI+.
                        If XCursor + P.Width - area.Left > 0 AndAlso YCursor + P.Height - area.Top > 0 Then
                            Dim Pos As Rectangle = New Rectangle(XCursor - area.Left, YCursor - area.Top, P.Width, P.Height)
                            Using g As Graphics = Graphics.FromImage(screenshot)
                                g.DrawImage(P, Pos)
                                g.Flush()
                            End Using
                        End If
                        P.Dispose()
                    End If
                Catch
                    ' Unlike CaptureWindow, a failure while drawing the cursor discards the whole
                    ' screenshot and Nothing is returned.
                    screenshot = Nothing
                End Try
            End If
        Catch ex As Exception
            ' A failed copy, for example while the workstation is locked, gives Nothing and not
            ' the blank bitmap.
            screenshot = Nothing
        End Try

        Return screenshot
    End Function

    Public Function GetScreenshot(ByVal hWndSrc As Integer, ByVal area As Rectangle, ByVal captureCursor As Boolean) As Drawing.Image

        If hWndSrc <> 0 Then
            Dim hWnd As IntPtr
            Dim r As Rectangle
            hWnd = New System.IntPtr(hWndSrc)

            r = User32.GetWindowRectangle(hWnd)
            If Not r.IsEmpty Then
                ' Area is taken as relative to the window's outer top-left and is shifted into
                ' screen coordinates. A window at (200,150) moves area (10,20) to (210,170). When
                ' hWndSrc is 0 or the rectangle is empty, area is used as screen coordinates
                ' unchanged.
                area.Offset(r.Left, r.Top)
            End If
        End If

        Return GetScreenshot(area, captureCursor)
    End Function
End Module

Module GDI32

    ''' <summary>
    ''' RASTERCAPS and SIZEPALETTE are GetDeviceCaps indexes. RC_PALETTE is a bit in the RASTERCAPS
    ''' result.
    ''' </summary>
    Public Const RASTERCAPS As Integer = 38
    Public Const RC_PALETTE As Integer = &H100
    Public Const SIZEPALETTE As Integer = 104
    Public Declare Ansi Function CreateCompatibleDC Lib "GDI32.DLL" (ByVal hdc As IntPtr) As IntPtr
    Public Declare Ansi Function CreateCompatibleBitmap Lib "GDI32.DLL" (ByVal hdc As IntPtr, _
         ByVal nWidth As Integer, ByVal nHeight As Integer) As IntPtr
    Public Declare Ansi Function GetDeviceCaps Lib "GDI32.DLL" (ByVal hdc As IntPtr, _
         ByVal nIndex As Integer) As Integer
    Public Declare Ansi Function GetSystemPaletteEntries Lib "GDI32.DLL" (ByVal hdc As IntPtr, _
         ByVal wStartIndex As Integer, ByVal wNumEntries As Integer, ByRef lpPaletteEntries As PALETTEENTRY) As Integer
    Public Declare Ansi Function CreatePalette Lib "GDI32.DLL" (ByRef lpLogPalette As LOGPALETTE) As IntPtr
    Public Declare Ansi Function SelectObject Lib "GDI32.DLL" (ByVal hdc As IntPtr, ByVal hObject As IntPtr) As IntPtr
    Public Declare Ansi Function BitBlt Lib "GDI32.DLL" (ByVal hDCDest As IntPtr, ByVal XDest As Integer, _
        ByVal YDest As Integer, ByVal nWidth As Integer, _
        ByVal nHeight As Integer, ByVal hDCSrc As IntPtr, _
        ByVal xSrc As Integer, ByVal ySrc As Integer, _
        ByVal dwRop As Integer) As Integer
    Public Declare Ansi Function DeleteDC Lib "GDI32.DLL" (ByVal hdc As IntPtr) As Integer
    Public Declare Ansi Function SelectPalette Lib "GDI32.DLL" (ByVal hdc As IntPtr, ByVal hPalette As IntPtr, ByVal bForceBackground As Integer) As Integer
    Public Declare Ansi Function RealizePalette Lib "GDI32.DLL" (ByVal hdc As IntPtr) As Integer

    Public Structure LOGPALETTE
        Public palVersion As Short
        Public palNumEntries As Short
        ''' <summary>
        ''' The fixed size 255 describes an array of 256 entries, the same count Initialize
        ''' allocates.
        ''' </summary>
        <VBFixedArray((RC_PALETTE) - 1)> Public palPalEntry() As PALETTEENTRY
        Public Sub Initialize()
            ' RC_PALETTE is &H100 = 256 and is reused here as the entry count, so the upper bound
            ' 255 gives 256 entries, matching palNumEntries and the PaletteSizeScrn = 256 test.
            ReDim palPalEntry(RC_PALETTE - 1)
        End Sub
    End Structure

    Public Structure PALETTEENTRY
        Public peRed As Byte
        Public peGreen As Byte
        Public peBlue As Byte
        Public peFlags As Byte
    End Structure

    <System.Runtime.InteropServices.DllImport("gdi32.dll")> _
    Public Function DeleteObject(ByVal hObject As IntPtr) As IntPtr

    End Function
End Module

Module oleacc
    ' dwId parameter values for oleacc
    Public Const CHILDID_SELF As Integer = 0
    ''' <summary>
    ''' OBJID_WINDOW and CHILDID_SELF are both 0 but go to different parameters.
    ''' </summary>
    Public Const OBJID_WINDOW As Integer = 0
    Public Const OBJID_SYSMENU As Integer = -1
    Public Const OBJID_TITLEBAR As Integer = -2
    Public Const OBJID_MENU As Integer = -3
    Public Const OBJID_CLIENT As Integer = -4
    Public Const OBJID_VSCROLL As Integer = -5
    Public Const OBJID_HSCROLL As Integer = -6
    Public Const OBJID_SIZEGRIP As Integer = -7
    Public Const OBJID_CARET As Integer = -8
    Public Const OBJID_CURSOR As Integer = -9
    Public Const OBJID_ALERT As Integer = -10
    Public Const OBJID_SOUND As Integer = -11
    Public Const OBJID_QUERYCLASSNAMEIDX As Integer = -12
    Public Const OBJID_NATIVEOM As Integer = -16

    ' State constants
    Public Const STATE_NORMAL As Short = 0
    Public Const STATE_UNAVAILABLE As Integer = &H1
    Public Const STATE_SELECTED As Integer = &H2
    Public Const STATE_FOCUSED As Integer = &H4
    Public Const STATE_PRESSED As Integer = &H8
    Public Const STATE_CHECKED As Integer = &H10
    Public Const STATE_MIXED As Integer = &H20
    ''' <summary>
    ''' STATE_INDETERMINATE shares &amp;H20 with STATE_MIXED, so a bit test cannot tell the two
    ''' apart.
    ''' </summary>
    Public Const STATE_INDETERMINATE As Integer = &H20
    Public Const STATE_READONLY As Integer = &H40
    Public Const STATE_HOTTRACKED As Integer = &H80
    Public Const STATE_DEFAULT As Integer = &H100
    Public Const STATE_EXPANDED As Integer = &H200
    Public Const STATE_COLLAPSED As Integer = &H400
    Public Const STATE_BUSY As Integer = &H800
    Public Const STATE_FLOATING As Integer = &H1000
    Public Const STATE_MARQUEED As Integer = &H2000
    Public Const STATE_ANIMATED As Integer = &H4000
    Public Const STATE_INVISIBLE As Integer = &H8000
    Public Const STATE_OFFSCREEN As Integer = &H10000
    Public Const STATE_SIZEABLE As Integer = &H20000
    Public Const STATE_MOVEABLE As Integer = &H40000
    Public Const STATE_SELFVOICING As Integer = &H80000
    Public Const STATE_FOCUSABLE As Integer = &H100000
    Public Const STATE_SELECTABLE As Integer = &H200000
    Public Const STATE_LINKED As Integer = &H400000
    Public Const STATE_TRAVERSED As Integer = &H800000
    Public Const STATE_MULTISELECTABLE As Integer = &H1000000 ' Supports multiple selection
    Public Const STATE_EXTSELECTABLE As Integer = &H2000000 ' Supports extended selection
    Public Const STATE_ALERT_LOW As Integer = &H4000000 ' This matches the system alert low
    Public Const STATE_ALERT_MEDIUM As Integer = &H8000000 ' This matches the system alert medium
    Public Const STATE_ALERT_HIGH As Integer = &H10000000 ' This matches the system alert high
    Public Const STATE_PROTECTED As Integer = &H20000000
    ''' <summary>
    ''' &amp;H3FFFFFFF covers bits 0 to 29, which takes in every state flag above up to
    ''' STATE_PROTECTED (&amp;H20000000).
    ''' </summary>
    Public Const STATE_VALID As Integer = &H3FFFFFFF


    ' Role constants
    Public Const ROLE_TITLEBAR As Integer = &H1
    Public Const ROLE_MENUBAR As Integer = &H2
    Public Const ROLE_SCROLLBAR As Integer = &H3
    Public Const ROLE_GRIP As Integer = &H4
    Public Const ROLE_SOUND As Integer = &H5
    Public Const ROLE_CURSOR As Integer = &H6
    Public Const ROLE_CARET As Integer = &H7
    Public Const ROLE_ALERT As Integer = &H8
    Public Const ROLE_WINDOW As Integer = &H9
    Public Const ROLE_CLIENT As Integer = &HA
    Public Const ROLE_MENUPOPUP As Integer = &HB
    Public Const ROLE_MENUITEM As Integer = &HC
    Public Const ROLE_TOOLTIP As Integer = &HD
    Public Const ROLE_APPLICATION As Integer = &HE
    Public Const ROLE_DOCUMENT As Integer = &HF
    Public Const ROLE_PANE As Integer = &H10
    Public Const ROLE_CHART As Integer = &H11
    Public Const ROLE_DIALOG As Integer = &H12
    Public Const ROLE_BORDER As Integer = &H13
    Public Const ROLE_GROUPING As Integer = &H14
    Public Const ROLE_SEPARATOR As Integer = &H15
    Public Const ROLE_TOOLBAR As Integer = &H16
    Public Const ROLE_STATUSBAR As Integer = &H17
    Public Const ROLE_TABLE As Integer = &H18
    Public Const ROLE_COLUMNHEADER As Integer = &H19
    Public Const ROLE_ROWHEADER As Integer = &H1A
    Public Const ROLE_COLUMN As Integer = &H1B
    Public Const ROLE_ROW As Integer = &H1C
    Public Const ROLE_CELL As Integer = &H1D
    Public Const ROLE_LINK As Integer = &H1E
    Public Const ROLE_HELPBALLOON As Integer = &H1F
    Public Const ROLE_CHARACTER As Integer = &H20
    Public Const ROLE_LIST As Integer = &H21
    Public Const ROLE_LISTITEM As Integer = &H22
    Public Const ROLE_OUTLINE As Integer = &H23
    Public Const ROLE_OUTLINEITEM As Integer = &H24
    Public Const ROLE_PAGETAB As Integer = &H25
    Public Const ROLE_PROPERTYPAGE As Integer = &H26
    Public Const ROLE_INDICATOR As Integer = &H27
    Public Const ROLE_GRAPHIC As Integer = &H28
    Public Const ROLE_STATICTEXT As Integer = &H29
    Public Const ROLE_TEXT As Integer = &H2A
    Public Const ROLE_PUSHBUTTON As Integer = &H2B
    Public Const ROLE_CHECKBUTTON As Integer = &H2C
    Public Const ROLE_RADIOBUTTON As Integer = &H2D
    Public Const ROLE_COMBOBOX As Integer = &H2E
    Public Const ROLE_DROPLIST As Integer = &H2F
    Public Const ROLE_PROGRESSBAR As Integer = &H30
    Public Const ROLE_DIAL As Integer = &H31
    Public Const ROLE_HOTKEYFIELD As Integer = &H32
    Public Const ROLE_SLIDER As Integer = &H33
    Public Const ROLE_SPINBUTTON As Integer = &H34
    Public Const ROLE_DIAGRAM As Integer = &H35
    Public Const ROLE_ANIMATION As Integer = &H36
    Public Const ROLE_EQUATION As Integer = &H37
    Public Const ROLE_BUTTONDROPDOWN As Integer = &H38
    Public Const ROLE_BUTTONMENU As Integer = &H39
    Public Const ROLE_BUTTONDROPDOWNGRID As Integer = &H3A
    Public Const ROLE_WHITESPACE As Integer = &H3B
    Public Const ROLE_PAGETABLIST As Integer = &H3C
    Public Const ROLE_CLOCK As Integer = &H3D


    ' Returns the application's toplevel window from the window containing the MSAA object specified;
    ' or the window containing the MSAA if an application's toplevel window is not found.
    ' Return value: zero for success, an error code on failure
    ' hWnd will specify the toplevel window on success
    <DllImport("oleacc.dll")> _
    Public Function WindowFromAccessibleObject(ByVal pacc As Accessibility.IAccessible, ByRef phwnd As IntPtr) As Integer
    End Function

    ' Retrieves the OBJREF at a given screen location
    <DllImport("oleacc.dll")> _
    Public Function AccessibleObjectFromPoint(ByVal pt As Point, <MarshalAs(UnmanagedType.Interface)> ByRef accObj As Accessibility.IAccessible, ByRef ChildID As Object) As IntPtr
    End Function

    ' Copies into an array of Variants the children of the MSAA object. The array will not
    ' include those children that are themselves objects. To get those objects call AccessibleObjectFromWindow on the returned Variant.
    ' variant in the array will vary depending on whether the child is a full object or
    ' not. If it is, then the child is returned as an IDispatch. If it is not, then you have
    ' a child ID or a role as a long.
    <DllImport("oleacc.dll")> _
    Public Function AccessibleChildren(ByVal paccContainer As Accessibility.IAccessible, _
                                       ByVal iChildStart As Integer, _
                                       ByVal cChildren As Integer, _
                                       <Out(), MarshalAs(UnmanagedType.LPArray)> ByVal rgvarChildren() As Object, _
                                       ByRef pcObtained As Integer) As UInteger
    End Function

    ' Retrieves the OBJREF for the child object specified. This pointer can then be used
    ' to get the IDispatch and other COM interfaces of the object.
    ' Returns: an HRESULT error value - S_OK means success
    <DllImport("oleacc.dll")> _
    Public Function AccessibleObjectFromWindow(ByVal Hwnd As IntPtr, _
                                               ByVal dwId As Integer, _
                                               ByRef riid As Guid, _
                                               <MarshalAs(UnmanagedType.IUnknown)> ByRef ppvObject As Object) As Integer
    End Function

    ' Given a role code, returns a localized string describing that role. The result is
    ' truncated if cchRoleMax characters are exceeded.
    <DllImport("oleacc.dll")> _
    Public Function GetRoleText(ByVal dwRole As UInteger, <Out()> ByVal lpszRole As System.Text.StringBuilder, ByVal cchRoleMax As UInteger) As UInteger
    End Function

    ' Given a state (a bitfield), returns a localized string that can be used to describe
    ' the state. The result is truncated if cchStateMax characters are exceeded. The
    ' returned string is a comma-delimited list of the states that are set, and does not
    ' necessarily match the state text if a single state is specified.
    Public Declare Ansi Function GetStateText Lib "oleacc" Alias "GetStateTextA" (ByVal dwState As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef szState As String, ByVal cchStateMax As Integer) As Integer

    Public Function WindowFromAccessibleObjectFromPoint(pt As Point) As IntPtr
        Dim hWnd As IntPtr
        Dim hRet As Integer

        ' This is the main one
        Dim acc As Accessibility.IAccessible = Nothing
        Dim o As Object = Nothing

        ' Get the window
        hRet = AccessibleObjectFromPoint(pt, acc, o).ToInt32

        ' Each call returns an HRESULT, and 0 (S_OK) means success. Only a positive handle is
        ' returned.
        If hRet = 0 Then
            ' No error 
            hRet = WindowFromAccessibleObject(acc, hWnd)
            ' No error 
            If hRet = 0 Then
                ' Got the window
                If hWnd.ToInt32 > 0 Then
                    Return hWnd
                End If
            End If
        End If
        ' In a function returning IntPtr, Nothing yields IntPtr.Zero, which is the failure result.
        Return Nothing
    End Function
End Module
