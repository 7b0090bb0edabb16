''' <summary>
''' One menu entry; Initialize writes its element, then recursively builds and writes its submenu
''' items inside it.
''' </summary>
Class MenuItem
    Private moSubMenuItems As Collection
    Private mstrCaption As String
    Private mParentMenuHandle As Integer
    Private mMenuItemIndex As Integer
    ''' <summary>
    ''' Get Submenu items collection
    ''' </summary>
    ''' <returns>Collection object</returns>
    Public ReadOnly Property SubMenuItems() As Collection
        Get
            Return moSubMenuItems
        End Get
    End Property
    ''' <summary>
    ''' return menu item caption
    ''' </summary>
    ''' <returns>String containing Menu item text</returns>
    Public ReadOnly Property Caption() As String
        Get
            'get caption
            If Len(mstrCaption) = 0 Then
                ' An empty caption is queried again on every access, because empty also means not
                ' yet read.
                mstrCaption = GetCaption()
            End If
            Return mstrCaption
        End Get
    End Property
    ''' <summary>
    ''' Get menu item caption 
    ''' </summary>
    ''' <returns> String containing Menu item text</returns>
    Private Function GetCaption() As String
        Dim stRetValue As String = String.Empty
        Dim uMenuInfo As User32.MENUITEMINFO
        uMenuInfo = New User32.MENUITEMINFO
        Try
            ' use API to get caption
            ' materialize the size of the structure for the given app
            uMenuInfo.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(uMenuInfo)

            uMenuInfo.fMask = User32.MIIM_TYPE
            uMenuInfo.fType = User32.MFT_STRING
            uMenuInfo.cch = 256
            ' The buffer is preallocated to cch characters so the API has room to write the text.
            uMenuInfo.dwTypedata = Space(uMenuInfo.cch)
            ' True means mMenuItemIndex is a zero-based position, not a command ID. On success
            ' cch holds the length of the text, 0 for an item without text; a failed call leaves
            ' the buffer as it was, so nothing of it is used.
            If User32.GetMenuItemInfo(mParentMenuHandle, mMenuItemIndex, True, uMenuInfo) Then
                stRetValue = Left(uMenuInfo.dwTypedata, uMenuInfo.cch)
            End If
        Catch ex As Exception

        End Try
        ' Any exception yields an empty caption, so the item is written without a Caption
        ' attribute.
        Return stRetValue
    End Function
    ''' <summary>
    ''' initialize menu item
    ''' </summary>
    ''' <param name="hMenu">container Menu handle taken from main menu</param>
    ''' <param name="nPos">container zero based position index</param>
    ''' <param name="roXMLWriter">XML writer used</param>
    Public Sub Initialize(ByVal hMenu As Integer, _
                        ByVal nPos As Integer, _
                        ByRef roXMLWriter As System.Xml.XmlTextWriter)
        mParentMenuHandle = hMenu
        mMenuItemIndex = nPos

        If roXMLWriter Is Nothing Then Exit Sub

        'recursive process menus
        Dim i, n, hSubMenu As Integer
        Dim oNewMenuItem As MenuItem

        With roXMLWriter
            .WriteStartElement("MenuItem")
            'add caption attribute next
            If Len(Me.Caption) > 0 Then
                ' Attributes must be written before any child element starts, so this precedes the
                ' recursion.
                .WriteAttributeString("Caption", Caption)
            End If
            hSubMenu = User32.GetSubMenu(hMenu, nPos)
            'if at least one submenu then process
            If hSubMenu Then ' sub menu
                ' Only items with a submenu get a collection; leaves keep Nothing.
                moSubMenuItems = New Collection
                n = User32.GetMenuItemCount(hSubMenu)
                'if this sub menu has some menu items then get them
                If n > 0 Then
                    For i = 0 To n - 1
                        oNewMenuItem = New MenuItem
                        With oNewMenuItem
                            .Initialize(hSubMenu, i, roXMLWriter) 'recursion code 
                            moSubMenuItems.Add(oNewMenuItem)
                        End With
                    Next
                End If
            End If
            .WriteEndElement()
        End With
    End Sub
End Class
