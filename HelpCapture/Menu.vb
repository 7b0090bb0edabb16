''' <summary>
''' Root of the captured menu tree; holds one MenuItem for each top-level item of the window's main
''' menu.
''' </summary>
Class Menu
    Private moSubMenuItems As New Collection ' collection of menu items
    ''' <summary>
    ''' return main menu's menu items
    ''' </summary>
    Public ReadOnly Property SubMenuItems() As Collection
        Get
            Return moSubMenuItems
        End Get
    End Property
    ''' <summary>
    ''' initialize menu as root item
    ''' </summary>
    ''' <param name="WindowHwnd">Application main window handle</param>
    ''' <param name="roXMLWriter">XML writer object</param>
    ''' <returns>Menu handle</returns>
    Public Function Initialize(ByVal WindowHwnd As Integer, ByRef roXMLWriter As System.Xml.XmlTextWriter) As Integer
        Dim hMenu As Integer = 0
        Dim i, n As Integer
        Dim oNewMenuItem As MenuItem

        If roXMLWriter Is Nothing Then Return 0

        'get main menu handle
        hMenu = User32.GetMenu(WindowHwnd)
        ' GetMenu returns 0 when the window has no menu bar; then nothing is written and 0 is
        ' returned.
        If hMenu Then
            n = User32.GetMenuItemCount(hMenu)
            ' A menu with no items writes no empty Menu element.
            If n > 0 Then ' write XML start tag element
                With roXMLWriter
                    .WriteStartElement("Menu")
                    'get main menu items
                    For i = 0 To n - 1
                        oNewMenuItem = New MenuItem
                        With oNewMenuItem
                            ' Each item writes all its nested elements before the next sibling
                            ' starts, so XML order follows menu order.
                            Call .Initialize(hMenu, i, roXMLWriter)
                            Call moSubMenuItems.Add(oNewMenuItem)
                        End With
                    Next
                    'write XML end tag element
                    .WriteEndElement()
                End With
            End If
        End If
        Return hMenu
    End Function
End Class
