Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Drawing
Imports Accessibility
Imports System.Runtime.InteropServices.ComTypes
Imports Oblafen.BasicFunctions
Imports System.Text
Imports System.Web

Friend Class AccessibleObject
    Implements IDisposable

    Private Const mcstrModule As String = "AccessibleObject"
    Event ChildDetected(ByRef ChildCount As Integer, ByRef Level As Integer)
    Event Complete(ByVal Level As Integer)

    ''' <summary>
    ''' Declared WithEvents so that Complete events from the child being built are re-raised here
    ''' and reach the root.
    ''' </summary>
    Private WithEvents AccObject As AccessibleObject
    ''' <summary>
    ''' Depth limit for Complete events. Deeper elements are still captured but raise no event.
    ''' </summary>
    Private Const MaxLevelWithEvents As Integer = 100

    '// Properties of AccessibleObject
    Private mDefaultAction As Object = Nothing
    Private mDescription As Object = Nothing
    Private mHelp As Object = Nothing
    Private mHelpTopic As Object = Nothing
    Private mKeyboardShortcut As Object = Nothing
    Private mName As Object = Nothing
    Private mRole As Object = Nothing
    Private mState As Object = Nothing
    Private mValue As Object = Nothing

    '// AccessibleObjects information
    Private mstrParentName As String
    Private mstrLocation As String
    Private mstrRoleText As String
    Private mstrStateText As String

    '// From Accessibility namespace
    Private mobjAccessibleObject As Accessibility.IAccessible

    '// AccessibleObject handle @ cursor and activex tests
    Private mhWnd As IntPtr

    '// Collect child AccessibleObjects
    Private mcolChildren As Collection
    Private moXmlWriter As XmlTextWriter

    '// AccessibleObject location
    Private mlngLeft As Integer
    Private mlngTop As Integer
    Private mlngWidth As Integer
    Private mlngHeight As Integer

    '// Ocx information
    Private mobjXMLDocument As XmlDocument

    '// Included AccessibleObjects inside this Rectangle
    Private mSourceRectangle As New Rectangle

    '// Store information about window where this AccessibleObject resides
    Private mWindowInfo As Window = Nothing

    Private mbooCaptureClient As Boolean = False
    Private mbooCaptureRectangle As Boolean = False

    Private mAccessibleObjectId As Integer = 0
    Private mbooSelected As Boolean = False

    Private mintLevel As Integer
    Private mFromPoint As Boolean = False

    Friend Property Level As Integer
        Get
            Level = mintLevel
        End Get
        Set(value As Integer)
            mintLevel = value
        End Set
    End Property

    ''' <summary>
    ''' Only the enumerator form of accSelection is searched. An Integer entry matches when it
    ''' equals ChildId, and any object entry counts as selected whatever ChildId is. Any other
    ''' result, or any failure, gives False.
    ''' </summary>
    Private Function IsSelected(ChildId As Integer) As Boolean
        Try
            Dim aValue = mobjAccessibleObject.accSelection
            If aValue Is Nothing Then
                Return False
            End If

            If TypeOf aValue Is IEnumVARIANT Then
                Dim variantEnumerator As IEnumVARIANT = aValue
                variantEnumerator.Reset()

                Dim buf As Object() = New Object(0) {}
                Dim actualItems As New List(Of Object)
                ' Next returns 0 while it delivers an item; any other code ends the walk.
                While variantEnumerator.Next(1, buf, IntPtr.Zero) = 0
                    Dim item As Object = buf(0)

                    If TypeOf item Is Integer Then
                        If ChildId = item Then
                            Return True
                        End If
                    ElseIf TypeOf TryCast(item, IAccessible) Is IAccessible Then
                        Return True
                    End If
                End While
            End If
            Return False
        Catch comException As COMException
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Property Selected As Boolean
        Get
            Selected = mbooSelected
        End Get
        Set(value As Boolean)
            mbooSelected = value
        End Set
    End Property

    Public ReadOnly Property Rectangle As Rectangle
        Get
            ' Built fresh on each call from the four position properties. Location uses the same
            ' values but is cached.
            Return New Rectangle(Left, Top, Width, Height)
        End Get
    End Property

    Public Property CaptureClient As Boolean
        Get
            CaptureClient = mbooCaptureClient
        End Get
        Set(value As Boolean)
            mbooCaptureClient = value
        End Set
    End Property

    Public Property CaptureRectangle As Boolean
        Get
            CaptureRectangle = mbooCaptureRectangle
        End Get
        Set(value As Boolean)
            mbooCaptureRectangle = value
        End Set
    End Property

    Public WriteOnly Property AccessibleObjectId As Integer
        Set(value As Integer)
            mAccessibleObjectId = value
        End Set
    End Property

    Public Property WindowInfo As Window
        Get
            WindowInfo = mWindowInfo
        End Get
        Set(value As Window)
            mWindowInfo = value
        End Set
    End Property

    Public Property SourceRectangle As Rectangle
        Get
            SourceRectangle = mSourceRectangle
        End Get
        Set(value As Rectangle)
            mSourceRectangle = value
        End Set
    End Property

    Public ReadOnly Property ParentName As String
        Get
            ParentName = mstrParentName
        End Get
    End Property

    Public ReadOnly Property StateText As String
        Get
            If IsNothing(mState) Then
                StateText = ""
            Else
                StateText = StateToString(mState)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Turns a state bit mask into a comma-separated list of state texts, one per set bit. Zero
    ''' yields an empty string. mState is held as an Object, so StateText relies on implicit
    ''' conversion to Integer here.
    ''' </summary>
    Private Function StateToString(stateNumber As Integer) As String
        If stateNumber = 0 Then
            Return ""
        End If

        ' Isolates the lowest set bit, because x And -x keeps only the least significant 1. For 20
        ' (binary 10100) this gives 4 and leaves 16. Integer negation is checked in VB, so a
        ' remainder equal to Integer.MinValue throws OverflowException.
        Dim lowestBit As Integer = stateNumber And -stateNumber
        Dim remainingBits As Integer = stateNumber - lowestBit
        Dim lowestBitText As String = StateBitToString(lowestBit)
        If remainingBits = 0 Then
            Return lowestBitText
        Else
            ' The recursion puts the higher bits first. For 20 the result is the text for 16, then
            ' ", ", then the text for 4.
            Return StateToString(remainingBits) + ", " + lowestBitText
        End If
    End Function

    Private Function StateBitToString(stateBit As Integer) As String
        Const bufferSize As Integer = 512
        Dim stringBuffer As String
        Dim stringSize As Integer

        stringBuffer = Space(bufferSize)

        ' GetStateText returns the number of characters written, and Left cuts off the rest of the
        ' space-filled buffer. A return of 0 yields an empty string.
        stringSize = oleacc.GetStateText(stateBit, stringBuffer, bufferSize)
        stringBuffer = Strings.Left(stringBuffer, stringSize)
        StateBitToString = stringBuffer
    End Function

    Public Shared Function RoleToString(roleNumber As Integer) As String
        Const bufferSize As Integer = 1024
        Dim stringBuffer As New System.Text.StringBuilder(bufferSize)
        Dim stringSize As UInteger
        stringSize = oleacc.GetRoleText(CUInt(roleNumber), stringBuffer, bufferSize)
        ' A zero length from GetRoleText means the role number is unknown. RoleString catches this
        ' exception and returns an empty string.
        If stringSize = 0 Then
            Throw New Exception("Invalid role number")
        End If
        Return (stringBuffer.ToString)
    End Function

    Public ReadOnly Property RoleString As String
        Get
            Dim i As Integer
            Dim strRet As String = String.Empty
            ' mRole is held as text. A missing or non-numeric role leaves RoleString empty without
            ' calling GetRoleText.
            If Int32.TryParse(mRole, i) Then
                Try
                    strRet = RoleToString(i)
                Catch ex As Exception
                    strRet = String.Empty
                End Try
            End If
            Return strRet
        End Get
    End Property

    Public ReadOnly Property Location As String
        Get
            ' The text is built once and cached, so changing Left, Top, Width or Height later does
            ' not update it. It holds the right and bottom edges, not the size: Left 10, Top 20,
            ' Width 100, Height 50 gives "(10, 20, 110, 70)".
            If Len(mstrLocation) = 0 Then
                mstrLocation = "(" _
                        & mlngLeft.ToString & ", " _
                        & mlngTop.ToString & ", " _
                        & (mlngLeft + mlngWidth).ToString & ", " _
                        & (mlngTop + mlngHeight).ToString & ")"
            End If
            Location = mstrLocation
        End Get
    End Property

    Public Property Left As Integer
        Get
            Left = mlngLeft
        End Get
        Set(ByVal Value As Integer)
            mlngLeft = Value
        End Set
    End Property

    Public Property Top As Integer
        Get
            Top = mlngTop
        End Get
        Set(ByVal Value As Integer)
            mlngTop = Value
        End Set
    End Property

    Public Property Width As Integer
        Get
            Width = mlngWidth
        End Get
        Set(ByVal Value As Integer)
            mlngWidth = Value
        End Set
    End Property

    Public Property Height As Integer
        Get
            Height = mlngHeight
        End Get
        Set(ByVal Value As Integer)
            mlngHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Created on first access. CreateXMLFragment and Dispose read the field directly, so an
    ''' element never given children is treated as having none.
    ''' </summary>
    Public ReadOnly Property Children As Collection
        Get
            If mcolChildren Is Nothing Then
                mcolChildren = New Collection
            End If
            Children = mcolChildren
        End Get
    End Property

    Public Property WindowHandle As IntPtr
        Get
            WindowHandle = mhWnd
        End Get
        Set(value As IntPtr)
            mhWnd = value
        End Set
    End Property

    Property IAccessibleObject As Accessibility.IAccessible
        Get
            IAccessibleObject = mobjAccessibleObject
        End Get
        Set(value As Accessibility.IAccessible)
            mobjAccessibleObject = value
        End Set
    End Property

    Public Property DefaultAction() As Object
        Get
            DefaultAction = mDefaultAction
        End Get
        Set(ByVal Value As Object)
            mDefaultAction = Value
        End Set
    End Property

    Public Property Description() As Object
        Get
            Description = mDescription
        End Get
        Set(ByVal Value As Object)
            mDescription = Value
        End Set
    End Property

    Public Property Help() As Object
        Get
            Help = mHelp
        End Get
        Set(ByVal Value As Object)
            mHelp = Value
        End Set
    End Property

    Public Property HelpTopic() As Object
        Get
            HelpTopic = mHelpTopic
        End Get
        Set(ByVal Value As Object)
            mHelpTopic = Value
        End Set
    End Property

    Public Property KeyboardShortcut() As Object
        Get
            KeyboardShortcut = mKeyboardShortcut
        End Get
        Set(ByVal Value As Object)
            mKeyboardShortcut = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            If IsNothing(mName) Then
                Name = ""
            Else
                Name = mName.ToString
            End If
        End Get
        Set(ByVal Value As String)
            mName = Value
        End Set
    End Property

    Public Property Role() As String
        Get
            If IsNothing(mRole) Then
                Role = ""
            Else
                Role = mRole.ToString
            End If
        End Get
        Set(ByVal Value As String)
            mRole = Value
        End Set
    End Property

    Public Property State() As String
        Get
            If IsNothing(mState) Then
                State = ""
            Else
                State = mState.ToString
            End If
        End Get
        Set(ByVal Value As String)
            mState = Value
        End Set
    End Property

    Public Property value() As String
        Get
            If IsNothing(mValue) Then
                Value = ""
            Else
                Value = mValue.ToString
            End If
        End Get
        Set(ByVal Value As String)
            mValue = Value
        End Set
    End Property

    Public Property XMLWriter As XmlTextWriter
        Get
            XMLWriter = moXmlWriter
        End Get
        Set(ByVal Value As XmlTextWriter)
            moXmlWriter = Value
        End Set
    End Property

    '===================================================================================================
    'GetName retrieves the friendly name of the specified AccessibleObject CHildId parameter can be 0
    '(CHILDID_SELF) to retrieve the properties of the object itself, or a child ID to retrieve
    'properties of a child AccessibleObject
    '===================================================================================================
    Private Function GetName(ByVal ChildId As Object) As Object
        Try
            Dim strName As Object = mobjAccessibleObject.accName(ChildId)
            Return strName

        Catch comException As COMException
            ' Failures, including properties the element does not support, give Nothing, which
            ' callers treat as an absent value.
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '===================================================================================================
    'GetDescription retrieves a string that describes the visual appearance of the specified
    'AccessibleObject. Not all AccessibleObjects have a description. Client applications should not
    'rely on the visual appearance of an AccessibleObject to determine its function. CHildId parameter
    'can be 0 (CHILDID_SELF) to retrieve the properties of the object itself, or a child ID to retrieve
    'properties of a child AccessibleObject
    '===================================================================================================
    Private Function GetDescription(ByVal ChildId As Object) As Object
        Try
            Dim strDescription As Object = mobjAccessibleObject.accDescription(ChildId)
            Return strDescription

        Catch comException As COMException
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '===================================================================================================
    'GetHelp retrieves the description of what the object does where an AccessibleObject owns a child
    'AccessibleObject Role, it also owns this property. Not all AccessibleObjects support this property.
    'CHildId parameter can be 0 (CHILDID_SELF) to retrieve the properties of the AccessibleObject itself,
    'or a child ID to retrieve properties of a child AccessibleObject
    '===================================================================================================
    Private Function GetHelp(ByVal ChildId As Object) As Object
        Try
            Dim strHelp As Object = mobjAccessibleObject.accHelp(ChildId)
            Return strHelp

        Catch comException As COMException
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '===================================================================================================
    'GetHelpTopic retrieves the full help file path and the topic identifier for the AccessibleObject's
    'help file. Not all AccessibleObjects support this property. CHildId parameter can be 0 (CHILDID_SELF)
    'to retrieve the properties of the AccessibleObject itself, or a child ID to retrieve properties of
    'a Child AccessibleObject
    '===================================================================================================
    Private Function GetHelpTopic(ByVal ChildId As Object) As Object
        Try
            Dim strHelpFile As Object
            strHelpFile = mobjAccessibleObject.accHelpTopic(ChildId)
            If Len(strHelpFile) > 0 Then
                strHelpFile = CStr(strHelpFile)
            End If

            Return strHelpFile

        Catch comException As COMException
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '===================================================================================================
    'GetKeyboardShortcut retrieves the object's shortcut. There are three cases in which an
    'AccessibleObject should return a shortcut: there is a shortcut key that executes the AccessibleObject's
    'default action;there is a mnemonic that moves the focus to an AccessibleObject;there is a mnemonic
    'for an AccessibleObject that is part of a menu item hierarchy. CHildId parameter can be
    '0 (CHILDID_SELF) to retrieve the properties of the AccessibleObject itself, or a child ID to
    'retrieve properties of a child AccessibleObject
    '===================================================================================================
    Private Function GetKeyboardShortcut(ByVal ChildId As Object) As Object
        Try
            Dim strKeyBoardShortcut As Object = mobjAccessibleObject.accKeyboardShortcut(ChildId)
            Return strKeyBoardShortcut

        Catch comException As COMException
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '===================================================================================================
    'GetRole retrieves information describing the role of the specified AccessibleObject. Roles include
    'the general type of AccessibleObject, such as scroll bar, push button, check box, sound, cursor,
    'or window. CHildId is the variant and is either CHILDID_SELF (0) to retrieve information about the
    'AccessibleObject itself, or it is a child ID to retrieve information about a child AccessibleObject
    '===================================================================================================
    Private Function GetRole(ByVal ChildId As Object) As Object
        Try
            Dim strRole As Object = mobjAccessibleObject.accRole(ChildId)
            If Len(strRole) > 0 Then
                strRole = CStr(strRole)
            End If

            Return strRole

        Catch comException As COMException
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '===================================================================================================
    'GetState retrieves the current state of the specified AccessibleObject. This function works when
    'this AccessibleObject is obtained with the accChild property of the parent AccessibleObject Not
    'all states can apply to all roles. The following table lists common combinations of roles and states.
    'This table is not a complete list of state flags. Many states apply to all roles, such as focused
    'and unavailable. CHildId is the variant and is either CHILDID_SELF (0) to retrieve information
    'about the AccessibleObject itself, or it is a child ID to retrieve information about a child
    'AccessibleObject
    '===================================================================================================
    Private Function GetState(ByVal ChildId As Object, Optional ByVal oAccessible As Accessibility.IAccessible = Nothing) As Object
        ' Lets a child's state be checked through its own interface before a wrapper object is
        ' created for it.
        If IsNothing(oAccessible) Then
            oAccessible = mobjAccessibleObject
        End If

        Try
            Dim strState As Object = oAccessible.accState(ChildId)
            If Len(strState) > 0 Then
                strState = CStr(strState)
            End If

            Return strState

        Catch comException As COMException
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '===================================================================================================
    'GetValue retrieves the AccessibleObject's value. The value is a string that represents the visual
    'appearance of the AccessibleObject. For example, the value of a scroll bar is the current position
    'of the thumb in the scroll bar. Not all AccessibleObjects have a value. CHildId parameter can be 0
    '(CHILDID_SELF) to retrieve the properties of the object itself, or a child ID to retrieve properties
    'of a child AccessibleObject
    '===================================================================================================
    Private Function GetValue(ByVal ChildId As Object) As Object
        Try
            Dim strValue As Object = mobjAccessibleObject.accValue(ChildId)
            Return strValue

        Catch comException As COMException
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '===================================================================================================
    'GetDefaultAction retrieves a string that describes the AccessibleObject's default action. The
    'description of a default action is similar to an item's keyboard shortcut. The keyboard shortcut
    'is a more concise indication of the action. The default action describes the result of the action.
    'Exception: Not all AccessibleObjects have a default action. An AccessibleObject's default action
    'is basically the action that is performed on the AccessibleObject when the user double-clicks it.
    'CHildId parameter can be 0 (CHILDID_SELF) to retrieve the properties of the object itself, or a
    'child ID to retrieve properties of a child AccessibleObject
    '===================================================================================================
    Private Function GetDefaultAction(ByVal ChildId As Object) As Object
        Try
            Dim strDefaultAction As Object = Me.mobjAccessibleObject.accDefaultAction(ChildId)
            Return strDefaultAction

        Catch comException As COMException
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '===================================================================================================
    'GetLocation retrieves the current screen location of the specified AccessibleObject provided that
    'it has a screen location. For example, only AccessibleObjects that inherits
    'IAccessible:accLocation have a screen location.
    '===================================================================================================
    Private Sub GetLocation(ByRef Left As Integer, ByRef top As Integer, ByRef width As Integer, ByRef height As Integer, ByVal ChildId As Object)
        Try
            mobjAccessibleObject.accLocation(Left, top, width, height, ChildId)

        Catch comException As COMException

        Catch ex As Exception

        End Try
    End Sub

    '===================================================================================================
    'GetParentName retrieves the name of the AccessibleObject's parent. All AccessibleObjects have a
    'parent except the desktop window and elements of an accessible menu.
    'Get(Parent As IAccessible)
    '===================================================================================================
    Private Function GetParentName(ByVal ChildId As Object) As String
        Dim strParentName As String = ""
        Try
            ' The parent's own name is tried first. The call with ChildId is only a fallback when
            ' that is empty or fails, and NUL characters are removed from its result. Any failure
            ' leaves an empty string.
            strParentName = mobjAccessibleObject.accParent.accName
        Catch ex As Exception

        End Try

        If Len(strParentName) = 0 Then
            Try
                strParentName = mobjAccessibleObject.accParent.accName(ChildId)
                If strParentName.Length > 0 Then
                    strParentName = strParentName.Replace(ChrW(0).ToString, "")
                End If

            Catch ex As Exception

            End Try
        End If

        Return strParentName

    End Function

    Private Function GetChild(oParent As IAccessible, idx As Integer) As Object
        Try
            GetChild = oParent.accChild(idx)
        Catch comException As COMException
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '================================================================================================
    '// Initialize a new AccessibleObject with the properties of a AccessibleObject located in the
    '// screen point X, Y
    '================================================================================================
    Public Function Initialize(Optional ByRef roXMLWriter As XmlTextWriter = Nothing, _
                            Optional hWnd As Integer = 0, _
                            Optional X As Integer = 0, _
                            Optional Y As Integer = 0, _
                            Optional SkipChildren As Boolean = False, _
                            Optional RootObject As Boolean = False) As Boolean
        ' Reads every property of one element and, unless SkipChildren is set, builds its subtree.
        ' Returns True only when an element was found and fully read. It returns False when
        ' nothing is found or when the first-name search stops here. On every path the COM
        ' reference is dropped at the end, so IAccessibleObject is Nothing afterwards and later
        ' work, including CreateXMLFragment, uses only the cached fields.
        Dim rStatus As Integer
        Dim ChildId As Object
        Dim IID_IAccessible As New Guid("{618736E0-3C3D-11CF-810C-00AA00389B71}")
        Dim loAccessibleObject As Object = Nothing
        Dim lPoint As Point
        Dim lngObjectId As Integer

        ' ChildId is passed to every Get call. CHILDID_SELF means the element itself. It changes
        ' only when AccessibleObjectFromPoint reports a simple child element, whose properties
        ' must then be read through its parent.
        ChildId = oleacc.CHILDID_SELF
        lPoint.X = X
        lPoint.Y = Y
        lngObjectId = 0
        ' Only the root resets Level. Children get Level from their parent before Initialize, so
        ' depth counts from 0 at the root.
        If RootObject Then Level = 0

        ' hWnd is an Integer here, so only positive values are taken. Otherwise a handle already
        ' set through WindowHandle is used.
        If hWnd > 0 Then mhWnd = hWnd
        If mobjAccessibleObject Is Nothing Then
            If mhWnd.ToInt32 > 0 Then
                If RootObject Then
                    ' The root is bound to its window only when the window's rectangle equals
                    ' SourceRectangle exactly or CaptureRectangle is set. Otherwise the point
                    ' lookup below is used.
                    If (User32.GetWindowRectangle(mhWnd) = SourceRectangle) Or CaptureRectangle Then
                        If CaptureClient Then
                            ' With CaptureClient, OBJID_CLIENT is requested instead of
                            ' mAccessibleObjectId. Non-root lookups make the same choice but skip
                            ' the rectangle test.
                            lngObjectId = oleacc.OBJID_CLIENT
                        Else
                            lngObjectId = mAccessibleObjectId
                        End If

                        rStatus = oleacc.AccessibleObjectFromWindow(mhWnd, lngObjectId, IID_IAccessible, mobjAccessibleObject)
                    End If
                Else
                    If CaptureClient Then
                        lngObjectId = oleacc.OBJID_CLIENT
                    Else
                        lngObjectId = mAccessibleObjectId
                    End If

                    rStatus = oleacc.AccessibleObjectFromWindow(mhWnd, lngObjectId, IID_IAccessible, mobjAccessibleObject)
                End If
            End If

            ' Also reached when the window lookup failed or returned no object. Callers that pass
            ' only a handle leave X and Y at 0, so the lookup then uses screen point (0, 0).
            If mobjAccessibleObject Is Nothing Then
                rStatus = oleacc.AccessibleObjectFromPoint(lPoint, mobjAccessibleObject, loAccessibleObject).ToInt32
                If rStatus = 0 Then
                    ChildId = loAccessibleObject
                    ' A root found by point does not count its descendants, and ChildDetected
                    ' reports 0 for it.
                    If RootObject Then mFromPoint = True
                End If
            End If
        End If

        If IsNothing(mobjAccessibleObject) Then
            GoTo ReleaseObject
        End If

        mName = GetName(ChildId)
        ' Len of Nothing is 0, so a missing or empty name becomes "Nameless". The Name attribute
        ' is therefore never empty for elements read here.
        If Len(mName) = 0 Then
            mName = "Nameless"
        End If
        mDescription = GetDescription(ChildId)
        mHelp = GetHelp(ChildId)
        mHelpTopic = GetHelpTopic(ChildId)
        mKeyboardShortcut = GetKeyboardShortcut(ChildId)
        mRole = GetRole(ChildId)
        mState = GetState(ChildId)
        mValue = GetValue(ChildId)
        mDefaultAction = GetDefaultAction(ChildId)
        ' The parent name is always read for the element itself, even when ChildId names a simple
        ' child.
        mstrParentName = GetParentName(oleacc.CHILDID_SELF)

        GetLocation(mlngLeft, mlngTop, mlngWidth, mlngHeight, ChildId)
        If RootObject AndAlso (Not SkipChildren) Then
            If mFromPoint = False Then
                ' Counting walks the whole visible subtree once before GetChildren builds it, so
                ' listeners get a total up front.
                RaiseEvent ChildDetected(GetChildrenCount(mobjAccessibleObject), 0)
            Else
                RaiseEvent ChildDetected(0, 0)
            End If
        End If

        ' While the first-name search is active, an element lying within SourceRectangle ends the
        ' search here. Initialize then returns False without reading children or writing XML.
        ' Otherwise the search goes on in the children, built here only when SkipChildren keeps
        ' the call below from building them. A simple child found by point (ChildId not
        ' CHILDID_SELF) is read through its parent, so it has no children of its own to build.
        If GlobalVars.GetOnlyNameOfFirstAccessibleObject Then
            If AccessibleObjectIsOnTop(Me) Then GoTo ReleaseObject
            If SkipChildren And ChildId = oleacc.CHILDID_SELF Then GetChildren()
        End If
        Selected = IsSelected(ChildId)
        ' Stored before the GetChildren call below, which hands this writer to every child.
        moXmlWriter = roXMLWriter
        If (Not SkipChildren) And ChildId = oleacc.CHILDID_SELF Then GetChildren()
        If mhWnd.ToInt32 = 0 Then
            ' Fills in the window handle for elements found by point or through a parent, so
            ' CreateXMLFragment can attach window details.
            oleacc.WindowFromAccessibleObject(IAccessibleObject, mhWnd)
        End If

        ' Only the root writes. CreateXMLFragment recurses into Children, so the whole tree is
        ' written in one pass after it is fully built.
        If RootObject Then CreateXMLFragment()
        ' Uses the same depth limit as the Complete events relayed from children in GetChildren.
        If Level <= MaxLevelWithEvents Then RaiseEvent Complete(Level)

        Initialize = True

ReleaseObject:
        ' Releases the COM interface on every path, including the early exits that jump to this
        ' label.
        mobjAccessibleObject = Nothing
    End Function

    ''' <summary>
    ''' Builds Children from the visible children of this element. A child is skipped, with its
    ''' whole subtree, when its state has the Invisible bit. It is also skipped when SourceRectangle
    ''' is not empty and the child's rectangle does not intersect it.
    ''' </summary>
    Private Sub GetChildren(Optional ByVal OneChild As Boolean = False)
        Dim rc As Integer, rChildrenReturned As Integer, ret As Integer
        Dim aChildObjects() As Object
        Dim idxChild As Integer, varChild As Integer
        Dim loAccessibleObject As IAccessible
        Dim bIsInvisible As Boolean

        Try
            rc = mobjAccessibleObject.accChildCount
        Catch ex As COMException
            rc = 0
        Catch ex As Exception
            rc = 0
        End Try

        ' When there are no accessible children, only ROLE_GROUPING gets a second try through the
        ' child windows of the element's window.
        If rc = 0 Then
            '//Check for a frame: Frames are special cases, because, in this instance, role tells us
            '//where the kid is and the framework tells us what it is
            If Not IsNothing(mRole) Then
                Select Case mRole
                    Case oleacc.ROLE_GROUPING.ToString
                        GetChildrenFromFrame()
                End Select
            End If
        Else
            ' accChild is tried first for each index from 1 to rc. As soon as one index yields no
            ' object, the code switches to AccessibleChildren, which enumerates the children from
            ' that index on.
            For varChild = 1 To rc
                bIsInvisible = False
                loAccessibleObject = Nothing
                loAccessibleObject = GetChild(mobjAccessibleObject, varChild)
                If IsNothing(loAccessibleObject) Then
                    idxChild = varChild - 1
                    GoTo ReadAccessibleChildren
                End If

                bIsInvisible = GetState(oleacc.CHILDID_SELF, loAccessibleObject) And CInt(AccessibleStates.Invisible)
                If Not bIsInvisible Then
                    If SourceRectangle.IsEmpty = False Then
                        bIsInvisible = Not SourceRectangle.IntersectsWith(GetAccessibleObjectRectangle(loAccessibleObject))
                    End If
                End If

                If bIsInvisible = False Then
                    ' Assigning the WithEvents field wires this object to the child's Complete
                    ' event. Completions from every depth are therefore relayed up to the root
                    ' through AccObject_Complete.
                    AccObject = New AccessibleObject
                    With AccObject
                        .Level = Level + 1
                        .SourceRectangle = SourceRectangle
                        .IAccessibleObject = loAccessibleObject
                        ' The child's Initialize recurses into its own children before the next
                        ' sibling is visited, so the tree is built depth first.
                        .Initialize(XMLWriter)
                    End With
                    Children.Add(AccObject)
                End If
            Next
            GoTo CleanUp

ReadAccessibleChildren:
            ReDim aChildObjects(rc - 1)
            rChildrenReturned = 0
            ' idxChild is the 0-based index of the first child accChild gave no object for, so the
            ' children added above are not enumerated again. Each returned entry is either an
            ' Integer child id or an IAccessible.
            ret = oleacc.AccessibleChildren(mobjAccessibleObject, idxChild, rc - idxChild, aChildObjects, rChildrenReturned)
            For varChild = 0 To rChildrenReturned - 1
                bIsInvisible = False
                loAccessibleObject = Nothing
                If TypeOf aChildObjects(varChild) Is Integer Then
                    ' An Integer entry may still have its own object. Only when accChild returns
                    ' none is it treated as a simple element in the branch below.
                    loAccessibleObject = GetChild(mobjAccessibleObject, aChildObjects(varChild))
                ElseIf TypeOf aChildObjects(varChild) Is IAccessible Then
                    loAccessibleObject = aChildObjects(varChild)
                End If

                If Not IsNothing(loAccessibleObject) Then
                    bIsInvisible = GetState(oleacc.CHILDID_SELF, loAccessibleObject) And CInt(AccessibleStates.Invisible)
                    If Not bIsInvisible Then
                        If SourceRectangle.IsEmpty = False Then
                            bIsInvisible = Not SourceRectangle.IntersectsWith(GetAccessibleObjectRectangle(loAccessibleObject))
                        End If
                    End If
                    If bIsInvisible = False Then
                        AccObject = New AccessibleObject
                        With AccObject
                            .Level = Level + 1
                            .SourceRectangle = SourceRectangle
                            .IAccessibleObject = loAccessibleObject
                            .Initialize(XMLWriter)
                        End With
                        Children.Add(AccObject)
                    End If
                Else
                    ' A simple element has no interface of its own. All its properties are read
                    ' from this parent using its child id, and it gets no children. Any failure
                    ' drops just this entry.
                    Try
                        If TypeOf aChildObjects(varChild) Is Integer Then
                            AccObject = New AccessibleObject
                            With AccObject
                                bIsInvisible = GetState(aChildObjects(varChild)) And CInt(AccessibleStates.Invisible)
                                If Not bIsInvisible Then
                                    If SourceRectangle.IsEmpty = False Then
                                        bIsInvisible = Not SourceRectangle.IntersectsWith(GetAccessibleObjectRectangle(mobjAccessibleObject, aChildObjects(varChild)))
                                    End If
                                End If
                                If bIsInvisible = False Then
                                    .Level = Level + 1
                                    .Name = CStr(GetName(aChildObjects(varChild)))
                                    .Role = CStr(GetRole(aChildObjects(varChild)))
                                    .State = GetState(aChildObjects(varChild))
                                    .DefaultAction = GetDefaultAction(aChildObjects(varChild))
                                    .Description = GetDescription(aChildObjects(varChild))
                                    .Help = GetHelp(aChildObjects(varChild))
                                    .HelpTopic = GetHelpTopic(aChildObjects(varChild))
                                    .KeyboardShortcut = GetKeyboardShortcut(aChildObjects(varChild))
                                    .value = CStr(GetValue(aChildObjects(varChild)))
                                    .XMLWriter = XMLWriter
                                    ' accLocation writes into the child's Left, Top, Width and
                                    ' Height through ByRef property arguments, which VB copies
                                    ' back after the call.
                                    GetLocation(.Left, .Top, .Width, .Height, aChildObjects(varChild))
                                    .SourceRectangle = SourceRectangle
                                    ' During the first-name search, the first simple element
                                    ' within SourceRectangle stops the enumeration and is not
                                    ' added to Children.
                                    If GlobalVars.GetOnlyNameOfFirstAccessibleObject Then
                                        If AccessibleObjectIsOnTop(AccObject) Then
                                            Exit For
                                        End If
                                    End If
                                    .Selected = IsSelected(aChildObjects(varChild))
                                    Children.Add(AccObject)
                                    ' Level < MaxLevelWithEvents is the same as the Level + 1 <=
                                    ' limit check that Initialize applies to itself.
                                    If Level < MaxLevelWithEvents Then RaiseEvent Complete(Level + 1)
                                End If
                            End With
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If

CleanUp:
        ' Clearing AccObject also detaches the event handler from the last child.
        aChildObjects = Nothing
        loAccessibleObject = Nothing
        AccObject = Nothing
    End Sub

    ''' <summary>
    ''' Writes this element as an "AO" element with its children nested inside. It must use only
    ''' cached fields, because by the time this runs for children, Initialize has already released
    ''' their COM interface.
    ''' </summary>
    Private Function CreateXMLFragment() As Boolean
        Dim child As AccessibleObject
        Dim bIsInvisible As Boolean

        ' This test is stricter than the one in GetChildren. A child kept because it intersects
        ' SourceRectangle is written only if it lies fully inside it. When an element is skipped,
        ' its children are still written, so they appear at the enclosing level instead of nested.
        If SourceRectangle.IsEmpty = False Then
            bIsInvisible = Not SourceRectangle.Contains(Rectangle)
        End If
        If Not bIsInvisible Then

            With XMLWriter
                .WriteStartElement("AO")
                .WriteAttributeString("Name", mName)
                ' Optional attributes are written only when non-empty. Len of Nothing is 0, so
                ' values a Get call could not read are left out.
                If Len(mDescription) > 0 Then
                    .WriteAttributeString("Description", mDescription)
                End If
                If Len(mKeyboardShortcut) > 0 Then
                    .WriteAttributeString("KeyboardShortcut", mKeyboardShortcut)
                End If
                If Len(mHelp) > 0 Then
                    .WriteAttributeString("Help", mHelp)
                End If
                If Len(mHelpTopic) > 0 Then
                    .WriteAttributeString("HelpTopic", mHelpTopic)
                End If

                If Len(mRole) > 0 Then
                    .WriteAttributeString("Role", mRole)
                End If
                ' RoleText is always written; it is empty when the role is missing or unknown.
                .WriteAttributeString("RoleText", RoleString)

                If Len(mState) > 0 Then
                    .WriteAttributeString("State", mState)
                End If

                If Len(mValue) > 0 Then
                    .WriteAttributeString("Value", mValue)
                End If

                If Len(mDefaultAction) > 0 Then
                    .WriteAttributeString("DefaultAction", mDefaultAction)
                End If

                ' Position attributes are left out only when all four values are zero.
                If Not Rectangle.IsEmpty Then
                    .WriteAttributeString("Left", mlngLeft)
                    .WriteAttributeString("Top", mlngTop)
                    .WriteAttributeString("Width", mlngWidth)
                    .WriteAttributeString("Height", mlngHeight)
                End If

                If Me.Selected Then
                    .WriteAttributeString("Selected", "1")
                End If
            End With
        End If

        If Not mcolChildren Is Nothing Then
            If mcolChildren.Count > 0 Then
                For Each child In mcolChildren
                    With child
                        .CreateXMLFragment()
                    End With
                Next
            End If
        End If

        ' Children were written above, so window details follow them but still sit inside this
        ' element's end tag.
        If Not bIsInvisible Then
            If mhWnd.ToInt32 > 0 Then
                WindowInfo = New Window(WindowHandle)
                With WindowInfo
                    ' Window details are added only for ROLE_WINDOW elements whose rectangle equals
                    ' the window's rectangle.
                    bIsInvisible = (Not Role = oleacc.ROLE_WINDOW.ToString) Or (Not Rectangle = .Rectangle)
                    If Not bIsInvisible Then .WindowXmlInfo(XMLWriter, False)
                End With
            End If
            XMLWriter.WriteEndElement()
        End If
        CreateXMLFragment = True
        child = Nothing
    End Function

    ''' <summary>
    ''' Returns the element's screen rectangle. accLocation fills left, top, width and height in
    ''' that order, which is the order Rectangle's constructor takes. On failure the default empty
    ''' Rectangle at (0, 0) is returned.
    ''' </summary>
    Private Function GetAccessibleObjectRectangle(ByVal oAccessibleObject As Accessibility.IAccessible, _
                                                  Optional ByVal childid As Integer = 0) As Rectangle
        Dim intLeft As Integer, intTop As Integer
        Dim intWidth As Integer, intHeight As Integer
        Try
            oAccessibleObject.accLocation(intLeft, intTop, intWidth, intHeight, childid)
            GetAccessibleObjectRectangle = New Rectangle(intLeft, intTop, intWidth, intHeight)
        Catch ex As COMException

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Used only for elements without accessible children. Each child window becomes a child
    ''' element looked up by its handle, without the visibility and rectangle filters used in
    ''' GetChildren.
    ''' </summary>
    Private Sub GetChildrenFromFrame()
        Dim frameWindow As Window, hWndFrame As System.IntPtr

        oleacc.WindowFromAccessibleObject(Me.IAccessibleObject, hWndFrame)
        If hWndFrame.ToInt32 > 0 Then
            frameWindow = New Window(hWndFrame)
            For Each childWindow As Window In frameWindow.ChildWindows
                AccObject = New AccessibleObject
                With AccObject
                    .Level = Level + 1
                    .WindowHandle = childWindow.Handle
                    .SourceRectangle = SourceRectangle
                    .Initialize(XMLWriter)
                End With
                Children.Add(AccObject)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Part of the first-name search. The first element whose rectangle lies within a non-empty
    ''' SourceRectangle supplies NameOfFirstAccessibleObject; Contains also covers equality. The
    ''' global flag is then cleared, so no later element can replace that name.
    ''' </summary>
    Private Function AccessibleObjectIsOnTop(ByRef ao As AccessibleObject) As Boolean
        Dim bStatus As Boolean
        If GlobalVars.GetOnlyNameOfFirstAccessibleObject Then
            With ao
                If Not .SourceRectangle.IsEmpty Then
                    If .SourceRectangle.Contains(.Rectangle) Or .SourceRectangle = .Rectangle Then
                        GlobalVars.NameOfFirstAccessibleObject = .Name
                        GlobalVars.GetOnlyNameOfFirstAccessibleObject = False
                        bStatus = True
                    End If
                End If
            End With
        End If
        AccessibleObjectIsOnTop = bStatus
    End Function

    ''' <summary>
    ''' Counts all visible descendants, not only direct children, using the same filters as
    ''' GetChildren and recursing into each one. The result is used only for the progress total in
    ''' ChildDetected. On the AccessibleChildren path, only entries that resolve to an interface are
    ''' counted.
    ''' </summary>
    Private Function GetChildrenCount(ByRef oParent As IAccessible) As Integer
        Dim rc As Integer, rChildrenReturned As Integer, ret As Integer
        Dim aChildObjects() As Object
        Dim idxChild As Integer, varChild As Integer
        Dim iTotalChildren As Integer
        Dim bIsInvisible As Boolean, aoAccessibleObject As Object
        Dim descendantCount As Integer

        Try
            rc = oParent.accChildCount
        Catch comException As COMException
            rc = 0
        Catch ex As Exception
            rc = 0
        End Try

        For varChild = 1 To rc
            bIsInvisible = False
            aoAccessibleObject = Nothing
            aoAccessibleObject = GetChild(oParent, varChild)
            ' A child without its own interface switches to AccessibleChildren, which enumerates
            ' from that child on, so the children counted above are not counted again.
            If TypeName(aoAccessibleObject) <> "IAccessible" Then
                idxChild = varChild - 1
                GoTo ReadAccessibleChildren
            End If

            bIsInvisible = GetState(oleacc.CHILDID_SELF, aoAccessibleObject) And CInt(AccessibleStates.Invisible)
            If Not bIsInvisible Then
                If SourceRectangle.IsEmpty = False Then
                    bIsInvisible = Not SourceRectangle.IntersectsWith(GetAccessibleObjectRectangle(aoAccessibleObject))
                End If
            End If

            If bIsInvisible = False Then
                iTotalChildren += 1
                Try
                    descendantCount = GetChildrenCount(aoAccessibleObject)
                Catch ex As Exception
                    descendantCount = 0
                End Try
                iTotalChildren += descendantCount
            End If
        Next
        GoTo ReturnCount

ReadAccessibleChildren:
        ReDim aChildObjects(rc - 1)
        rChildrenReturned = 0
        ret = oleacc.AccessibleChildren(oParent, idxChild, rc - idxChild, aChildObjects, rChildrenReturned)
        For varChild = 0 To rChildrenReturned - 1
            aoAccessibleObject = Nothing
            If TypeName(aChildObjects(varChild)) = "Integer" Then
                aoAccessibleObject = GetChild(oParent, aChildObjects(varChild))
            ElseIf TypeName(aChildObjects(varChild)) = "IAccessible" Then
                aoAccessibleObject = aChildObjects(varChild)
            End If

            If TypeName(aoAccessibleObject) = "IAccessible" Then
                bIsInvisible = GetState(oleacc.CHILDID_SELF, aoAccessibleObject) And CInt(AccessibleStates.Invisible)
                If Not bIsInvisible Then
                    If SourceRectangle.IsEmpty = False Then
                        bIsInvisible = Not SourceRectangle.IntersectsWith(GetAccessibleObjectRectangle(aoAccessibleObject))
                    End If
                End If
                If bIsInvisible = False Then
                    iTotalChildren += 1
                    Try
                        descendantCount = GetChildrenCount(aoAccessibleObject)
                    Catch ex As Exception
                        descendantCount = 0
                    End Try
                    iTotalChildren += descendantCount
                End If
            End If
        Next

ReturnCount:
        GetChildrenCount = iTotalChildren
    End Function

    ''' <summary>
    ''' Disposes the whole subtree depth first. Calls after the first do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Not mcolChildren Is Nothing Then
                    Dim child As AccessibleObject
                    For Each child In mcolChildren
                        child.Dispose()
                    Next
                    mcolChildren = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    Private Function ReplaceNonvalidChars(ByVal inputstring As String) As String
        inputstring = inputstring.Replace(ChrW(0).ToString, "")
        Return inputstring
    End Function


#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Relays a child's completion with the child's own Level, so nested events reach the root
    ''' unchanged.
    ''' </summary>
    Private Sub AccObject_Complete(Level As Integer) Handles AccObject.Complete
        RaiseEvent Complete(Level)
    End Sub
End Class
