' Stand-in for the maker's licence library (hgLicense) on this host: it never grants a licence.

''' <summary>
''' Licence check for a program. No licence can be validated on this host, so IsLicensed is
''' always False and ErrorString says why; SetLicense keeps nothing.
''' </summary>
Public Class License

    Private mstrLicenseFile As String = ""
    Private mstrProgram As String = ""
    Private mstrErrorString As String = ""

    ''' <summary>The file the licence would be read from.</summary>
    Public Property LicenseFile() As String
        Get
            Return mstrLicenseFile
        End Get
        Set(ByVal Value As String)
            mstrLicenseFile = Value
        End Set
    End Property

    ''' <summary>The program the licence is asked for.</summary>
    Public Property Program() As String
        Get
            Return mstrProgram
        End Get
        Set(ByVal Value As String)
            mstrProgram = Value
        End Set
    End Property

    ''' <summary>Why the last check failed.</summary>
    Public ReadOnly Property ErrorString() As String
        Get
            Return mstrErrorString
        End Get
    End Property

    ''' <summary>Empty: no licence is ever held.</summary>
    Public ReadOnly Property LicenseCode() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>Empty: no licence is ever held.</summary>
    Public ReadOnly Property LicensedTo() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Always False; ErrorString names the program and the licence file that could not be
    ''' validated.
    ''' </summary>
    Public Function IsLicensed() As Boolean
        mstrErrorString = "no licence for " & If(Len(mstrProgram) > 0, mstrProgram, "this program") & _
            " can be validated on this system" & If(Len(mstrLicenseFile) > 0, " (" & mstrLicenseFile & ")", "") & "."
        Return False
    End Function

    ''' <summary>Accepts no name and code: nothing is stored, IsLicensed stays False.</summary>
    Public Sub SetLicense(ByVal LicensedTo As String, ByVal LicenseCode As String)
    End Sub

End Class
