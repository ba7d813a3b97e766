' Holds the details of one file and of the virus recorded against it, as plain get/set properties
' over private fields, with no checks or logic. Callers may fill and read the fields in any order,
' and nothing is shared between instances. With Option Strict Off, two properties whose declared
' types differ from their backing fields convert values implicitly.
Option Strict Off
Option Explicit On

''' <summary>
''' The ProgId attribute gives the class this name when it is exposed through COM interop.
''' </summary>
<System.Runtime.InteropServices.ProgIdAttribute("TELLAVAN_FileInfo_NET.TELLAVAN_FileInfo")> Public Class TELLAVAN_FileInfo
    'local variable(s) to hold property value(s)
    Private varFileName As String 'local copy
    Private varFilePath As String 'local copy
    ''' <summary>
    ''' A Double can hold sizes far beyond the Integer range; no unit is enforced here.
    ''' </summary>
    Private varFileSize As Double 'local copy
    Private varFileTitle As String 'local copy
    ''' <summary>
    ''' Holds FileAttribute bit flags narrowed to Short, so combined flags survive, e.g. ReadOnly
    ''' (1) plus Hidden (2) is stored as 3.
    ''' </summary>
    Private varFileAttr As Short 'local copy
    Private varVirusID As String 'local copy
    Private varVirusID_DET As String 'local copy
    Private varVirusName As String 'local copy
    Private varVirusType As String
    Private varVirusAlias As String
    Private varVirusWilds As String
    Private varVirusDamage As String
    Private varVirusDistrb As String
    Private varVirusCRC As String 'local copy
    ''' <summary>
    ''' Boolean, though the VirusClean property is declared as String.
    ''' </summary>
    Private varVirusClean As Boolean
    Private varVirusAction As String

    Public Property VirusAction() As String
        Set(ByVal value As String)
            varVirusAction = value
        End Set
        Get
            ' Assigning to the property name sets the getter's return value; string fields never
            ' set return Nothing.
            VirusAction = varVirusAction
        End Get
    End Property

    ''' <summary>
    ''' On set, "True" or "False" (any case) and numeric strings convert to Boolean, with "0" giving
    ''' False and other numbers True; any other text throws InvalidCastException at runtime. The
    ''' getter returns "True" or "False".
    ''' </summary>
    Public Property VirusClean() As String
        Set(ByVal value As String)
            varVirusClean = value
        End Set
        Get
            VirusClean = varVirusClean
        End Get
    End Property

    Public Property VirusID() As String
        Set(ByVal Value As String)
            varVirusID = Value
        End Set
        Get
            VirusID = varVirusID
        End Get
    End Property

    ''' <summary>
    ''' Kept in its own field, independent of VirusID; nothing here links the two values.
    ''' </summary>
    Public Property VirusIDDET() As String
        Set(ByVal Value As String)
            varVirusID_DET = Value
        End Set
        Get
            VirusIDDET = varVirusID_DET
        End Get
    End Property

    Public Property VirusName() As String
        Set(ByVal Value As String)
            varVirusName = Value
        End Set
        Get
            VirusName = varVirusName
        End Get
    End Property

    Public Property VirusType() As String
        Set(ByVal value As String)
            varVirusType = value
        End Set
        Get
            VirusType = varVirusType
        End Get
    End Property

    Public Property VirusAlias() As String
        Set(ByVal value As String)
            varVirusAlias = value
        End Set
        Get
            VirusAlias = varVirusAlias
        End Get
    End Property

    Public Property VirusWilds() As String
        Set(ByVal value As String)
            varVirusWilds = value
        End Set
        Get
            VirusWilds = varVirusWilds
        End Get
    End Property

    Public Property VirusDamage() As String
        Set(ByVal value As String)
            varVirusDamage = value
        End Set
        Get
            VirusDamage = varVirusDamage
        End Get
    End Property

    Public Property VirusDistrb() As String
        Set(ByVal value As String)
            varVirusDistrb = value
        End Set
        Get
            VirusDistrb = varVirusDistrb
        End Get
    End Property

    Public Property VirusCRC() As String
        Set(ByVal Value As String)
            varVirusCRC = Value
        End Set
        Get
            VirusCRC = varVirusCRC
        End Get
    End Property

    Public Property FileName() As String
        Set(ByVal Value As String)
            varFileName = Value
        End Set
        Get
            FileName = varFileName
        End Get
    End Property

    Public Property FilePath() As String
        Set(ByVal Value As String)
            varFilePath = Value
        End Set
        Get
            FilePath = varFilePath
        End Get
    End Property

    Public Property FileSize() As Double
        Set(ByVal Value As Double)
            varFileSize = Value
        End Set
        Get
            FileSize = varFileSize
        End Get
    End Property

    Public Property FileTitle() As String
        Set(ByVal Value As String)
            varFileTitle = Value
        End Set
        Get
            FileTitle = varFileTitle
        End Get
    End Property

    Public Property FileAttr() As FileAttribute
        Set(ByVal Value As FileAttribute)
            ' The enum value is narrowed to Short implicitly here, and the getter widens it back
            ' to FileAttribute.
            varFileAttr = Value
        End Set
        Get
            FileAttr = varFileAttr
        End Get
    End Property
End Class
