' Wraps one shell shortcut COM object so a caller can read and change a shortcut's target, working
' directory, description, arguments, window mode, hot key and icon through ordinary properties.
' Each property goes straight to the single link object created in the constructor. String getters
' hand it a MAX_PATH buffer of nulls and trim the result at the first null. Resolve loads a
' shortcut file through the persist interface before resolving it, and Save writes the current
' state back the same way. A typical use is therefore Resolve, then read or set properties, then
' Save.
Imports VB = Microsoft.VisualBasic
Imports CompatibleVB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing


<ProgId("cShellLink_NET.cShellLink")> Public Class cShellLink
    ''' <summary>
    ''' Laid out as a COM interface identifier: one 32-bit field, two 16-bit fields and eight bytes.
    ''' Initialize must run before Data4 is filled, because the array starts as Nothing.
    ''' </summary>
    Private Structure UUID
        Dim Data1 As Integer
        Dim Data2 As Short
        Dim Data3 As Short
        <VBFixedArray(7)> Dim Data4() As Byte

        Public Sub Initialize()

            ReDim Data4(7)

        End Sub
    End Structure
    ''' <summary>
    ''' Holds four 32-bit fields, so VB.Len gives 16 for cbSizeOfStruct. For an icon only the type
    ''' and handle are filled, and the last field stays zero.
    ''' </summary>
    Private Structure PICTDESC

        Dim cbSizeOfStruct As Integer

        Dim picType As Integer

        Dim hGdiObj As Integer

        Dim hPalOrXYExt As Integer

    End Structure
    ''' <summary>
    ''' A non-zero fPictureOwnsHandle makes the returned picture responsible for destroying the icon
    ''' handle.
    ''' </summary>
    Private Declare Sub OleCreatePictureIndirect Lib "olepro32.dll" (ByRef lpPictDesc As PICTDESC, ByRef riid As UUID, ByVal fPictureOwnsHandle As Integer, ByRef ipic As Image)

    Private Declare Function FormatMessage Lib "kernel32" Alias "FormatMessageA" (ByVal dwFlags As Integer, _
        ByRef lpSource As Object, _
        ByVal dwMessageId As Integer, _
        ByVal dwLanguageId As Integer, _
        ByVal lpBuffer As String, _
        ByVal nSize As Integer, _
        ByRef Arguments As Integer) As Integer

    Private Const STGM_DIRECT As Short = &H0

    Private Const SW_NORMAL As Short = 1
    Private Const SW_SHOWMINNOACTIVE As Short = 7
    Private Const SW_MAXIMIZE As Short = 3

    Private Const MAX_PATH As Short = 260
    Private Const PICTYPE_ICON As Integer = 3
    Private Declare Function ExtractIcon Lib "shell32.dll" Alias "ExtractIconA" (ByVal hInst As Integer, ByVal lpszExeFileName As String, ByVal nIconIndex As Integer) As Integer

    Private Declare Function GetFullPathName Lib "kernel32" Alias "GetFullPathNameA" (ByVal lpFileName As String, ByVal nBufferLength As Integer, ByVal lpBuffer As String, ByVal lpFilePart As String) As Integer

    Private Declare Function lstrlen Lib "kernel32" Alias "lstrlenA" (ByVal lpstring As String) As Integer

    Private Const FORMAT_MESSAGE_ALLOCATE_BUFFER As Integer = &H100

    Private Const FORMAT_MESSAGE_ARGUMENT_ARRAY As Integer = &H2000

    Private Const FORMAT_MESSAGE_FROM_HMODULE As Integer = &H800

    Private Const FORMAT_MESSAGE_FROM_STRING As Integer = &H400

    Private Const FORMAT_MESSAGE_FROM_SYSTEM As Integer = &H1000

    Private Const FORMAT_MESSAGE_IGNORE_INSERTS As Integer = &H200

    Private Const FORMAT_MESSAGE_MAX_WIDTH_MASK As Integer = &HFF
    ''' <summary>
    ''' Members take the window show-command values, so the link's ShowCmd can be cast straight to
    ''' this enum and back.
    ''' </summary>
    Public Enum EDisplayMode
        edmNormal = SW_NORMAL
        edmMinimized = SW_SHOWMINNOACTIVE
        edmMaximized = SW_MAXIMIZE
    End Enum
    Public Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure
    Public Structure WIN32_FIND_DATA
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
        Dim dwReserved0 As Integer
        Dim dwReserved1 As Integer
        ''' <summary>
        ''' File names are fixed char arrays marshaled inline, MAX_PATH and 14 characters long, to
        ''' match the native layout that GetPath fills.
        ''' </summary>
        <VBFixedString(MAX_PATH), MarshalAs(UnmanagedType.ByValArray, sizeconst:=MAX_PATH)> Dim cFileName() As Char
        <VBFixedString(14), MarshalAs(UnmanagedType.ByValArray, sizeconst:=14)> Dim cAlternate() As Char
    End Structure

    ''' <summary>
    ''' This is the one shortcut object that every property and method works on. It is created in
    ''' the constructor and kept for the lifetime of this wrapper.
    ''' </summary>
    Dim link As IShellLinkVB.CShellLink


    Public Sub New()

        MyBase.New()
        link = New IShellLinkVB.CShellLink

    End Sub
    Public Property TargetFile() As String
        Get
            Dim se As WIN32_FIND_DATA, stg As String
            stg = New String(vbNullChar, MAX_PATH)
            ' GetPath writes a null-terminated path into the pre-filled buffer; the find-data
            ' result is not used.
            link.GetPath(stg, MAX_PATH, se, 0)
            TargetFile = StrZToStr(stg)
        End Get
        Set(ByVal value As String)
            ' Targets that do not exist are refused with run-time error 53, and the path is not
            ' stored.
            If Not FileExists(value) Then
                Err.Raise(53)
            Else
                link.SetPath(value)
            End If
        End Set
    End Property

    Public Property WorkingDirectory() As String
        Get
            Dim ws As String
            ws = New String(vbNullChar, MAX_PATH)
            link.GetWorkingDirectory(ws, MAX_PATH)
            WorkingDirectory = StrZToStr(ws)
        End Get
        Set(ByVal value As String)
            link.SetWorkingDirectory(value)
        End Set
    End Property

    Public Property Description() As String
        Get
            Dim ss As String
            ss = New String(vbNullChar, MAX_PATH)
            link.GetDescription(ss, MAX_PATH)
            Description = StrZToStr(ss)
        End Get
        Set(ByVal value As String)
            link.SetDescription(value)
        End Set
    End Property

    Public Property Arguments() As String
        Get
            Dim sx As String
            sx = New String(vbNullChar, MAX_PATH)
            link.GetArguments(sx, MAX_PATH)
            Arguments = StrZToStr(sx)
        End Get
        Set(ByVal value As String)
            link.SetArguments(value)
        End Set
    End Property

    Public Property DisplayMode() As EDisplayMode
        Get
            DisplayMode = CType(link.ShowCmd, EDisplayMode)
        End Get
        Set(ByVal value As EDisplayMode)
            ' Any value outside the three enum members falls back to normal, so for example 5 is
            ' stored as 1.
            Select Case value
                Case SW_NORMAL
                    value = EDisplayMode.edmNormal
                Case SW_SHOWMINNOACTIVE
                    value = EDisplayMode.edmMinimized
                Case SW_MAXIMIZE
                    value = EDisplayMode.edmMaximized
                Case Else

                    value = EDisplayMode.edmNormal

            End Select
            link.ShowCmd = CType(value, IShellLinkVB.EShowWindowFlags)
        End Set
    End Property

    Public Property HotKey() As Keys
        Get
            ' The key code is in the low byte and the modifiers in the high byte, in the order
            ' Shift, Ctrl, Alt of Keys.Shift, Keys.Control and Keys.Alt.
            HotKey = CType((link.Hotkey And &HFF) Or ((link.Hotkey And &HFF00) << 8), Keys)
        End Get
        Set(ByVal value As Keys)
            ' Keeps the key code in the low byte and shifts the modifier bits down 8 into the high
            ' byte. Ctrl+F5 (&H20074) becomes &H74 Or &H200 = &H274, and the getter shifts &H200
            ' back up to rebuild &H20074.
            link.Hotkey = CShort((value And Keys.KeyCode) Or ((value And Keys.Modifiers) >> 8))
        End Set
    End Property

    Public ReadOnly Property Icon() As Image
        Get
            Dim ss As String
            Dim ix As Integer
            Dim hi As Integer
            ss = New String(vbNullChar, MAX_PATH)
            link.GetIconLocation(ss, MAX_PATH, ix)
            ' ExtractIcon returns 0 when there is no icon at that index, and IconToPicture turns
            ' that into Nothing.
            hi = ExtractIcon(CompatibleVB6.GetHInstance.ToInt32, ss, ix)
            Icon = IconToPicture(hi)
        End Get
    End Property

    Public Property IconFile() As String
        Get
            Dim ss As String
            Dim ix As Integer
            ss = New String(vbNullChar, MAX_PATH)
            link.GetIconLocation(ss, MAX_PATH, ix)
            ss = StrZToStr(ss)
            IconFile = ss
        End Get
        Set(ByVal value As String)
            Dim ss As String, ix As Integer
            ss = New String(vbNullChar, MAX_PATH)
            ' The current index is read first so that changing the file keeps the existing icon
            ' index.
            link.GetIconLocation(ss, MAX_PATH, ix)
            link.SetIconLocation(value, ix)
        End Set
    End Property

    Public Property IconIndex() As Integer
        Get
            Dim ss As String
            Dim ix As Integer
            ss = New String(vbNullChar, MAX_PATH)
            link.GetIconLocation(ss, MAX_PATH, ix)
            IconIndex = ix
        End Get
        Set(ByVal value As Integer)
            Dim ss As String, ix As Integer
            ss = New String(vbNullChar, MAX_PATH)
            ' The current icon file is read first so that only the index changes.
            link.GetIconLocation(ss, MAX_PATH, ix)
            link.SetIconLocation(ss, value)
        End Set
    End Property

    ''' <summary>
    ''' Casts the same COM object to its persist interface; Load and Save go through this view.
    ''' </summary>
    Private ReadOnly Property IPF(ByVal link As IShellLinkVB.CShellLink) As IShellLinkVB.IPersistFileVB
        Get
            IPF = CType(link, IShellLinkVB.IPersistFileVB)
        End Get
    End Property

    Public Function Save(ByRef sLinkFile As String) As String
        ' Passing true makes the saved file the object's current file.
        Me.IPF(link).Save(sLinkFile, IShellLinkVB.BOOL.APITRUE)

    End Function

    Public Function Resolve(ByRef sFileA As String, Optional ByRef flags As IShellLinkVB.EShellLinkResolveFlags = IShellLinkVB.EShellLinkResolveFlags.SLR_ANY_MATCH, Optional ByRef hWnd As Integer = 0, Optional ByRef TimeOut As Short = 0) As Boolean

        Dim tout As Integer
        ' Any failure in loading or resolving jumps to Oops and leaves the result False.
        On Error GoTo Oops

        Me.IPF(link).Load(sFileA, 0)
        ' A timeout is packed into the high word only when flags is exactly SLR_NO_UI, so TimeOut
        ' 3 gives &H30000. Because flags is ByRef, the caller's variable receives the combined
        ' value.
        If flags = IShellLinkVB.EShellLinkResolveFlags.SLR_NO_UI And TimeOut > 0 Then
            tout = TimeOut * &H10000
            If (tout And &H80000000) <> 0 Then tout = (tout And &H7FFFFFFF) Or &H80000000
            flags = flags Or tout
        End If


        ' SLR_NO_UI is added whatever flags the caller passed, so resolving never shows a dialog.
        link.Resolve(hWnd, CType(flags Or IShellLinkVB.EShellLinkResolveFlags.SLR_NO_UI, IShellLinkVB.EShellLinkResolveFlags))

        Resolve = True
Oops:

    End Function

    Private Function StrZToStr(ByRef s As String) As String
        ' lstrlen counts up to the first null, so "C:\a.lnk" in a 260-character buffer is trimmed
        ' to 8 characters.
        StrZToStr = VB.Left(s, lstrlen(s))
    End Function

    Private Function FileExists(ByRef sSpec As String) As Boolean

        On Error Resume Next
        ' FileLen raises an error when the file cannot be found or read. With Resume Next that
        ' error is only recorded in Err.
        VB.FileLen(sSpec)
        FileExists = (Err.Number = 0)

    End Function

    Private Function IconToPicture(ByVal hIcon As Integer) As Image
        Dim sImage As Image
        Dim uPic As PICTDESC
        Dim iUnk As UUID

        ' A zero handle means there is no icon, and the function returns Nothing.
        If hIcon = 0 Then Exit Function

        With uPic
            .cbSizeOfStruct = VB.Len(uPic)
            .picType = PICTYPE_ICON
            .hGdiObj = hIcon 'icon
        End With

        With iUnk
            ' Builds the interface identifier requested from OleCreatePictureIndirect; Initialize
            ' allocates Data4 first.
            .Initialize()
            .Data1 = &H7BF80980
            .Data2 = &HBF32S
            .Data3 = &H101A
            .Data4(0) = &H8B
            .Data4(1) = &HBB
            .Data4(2) = &H0
            .Data4(3) = &HAA
            .Data4(4) = &H0
            .Data4(5) = &H30
            .Data4(6) = &HC
            .Data4(7) = &HAB
        End With

        ' True hands the icon handle to the picture object, so it is not destroyed here.
        OleCreatePictureIndirect(uPic, iUnk, True, sImage)

        IconToPicture = sImage
    End Function

    Private Function GetFullPath(ByRef sFileName As String) As String
        Dim lRet As Integer, sPath As String

        sPath = New String(vbNullChar, MAX_PATH)

        ' Returns the length written without the null, or 0 on failure, in which case the function
        ' returns Nothing.
        lRet = GetFullPathName(sFileName, MAX_PATH, sPath, 0)

        If lRet = 0 Then
            Exit Function
        Else
            sPath = VB.Left(sPath, lRet)
            GetFullPath = sPath
        End If
    End Function
End Class
