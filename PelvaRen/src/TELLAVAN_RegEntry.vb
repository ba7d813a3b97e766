Imports ADODB
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6
<System.Runtime.InteropServices.ProgId("TELLAVAN_RegEntry_NET.TELLAVAN_RegEntry")> Public Class TELLAVAN_RegEntry

    Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Int32) As Int32
    Private Declare Function RegCreateKey Lib "advapi32.dll" Alias "RegCreateKeyA" (ByVal hKey As Int32, ByVal lpSubKey As String, ByRef phkResult As Int32) As Int32
    Private Declare Function RegDeleteValue Lib "advapi32.dll" Alias "RegDeleteValueA" (ByVal hKey As Int32, ByVal lpValueName As String) As Int32
    Private Declare Function RegOpenKey Lib "advapi32.dll" Alias "RegOpenKeyA" (ByVal hKey As Int32, ByVal lpSubKey As String, ByRef phkResult As Int32) As Int32
    Private Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Int32, ByVal lpValueName As String, ByVal lpReserved As Int32, ByRef lpType As Int32, ByVal lpData As String, ByRef lpcbData As Int32) As Int32
    Private Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Int32, ByVal lpValueName As String, ByVal lpReserved As Int32, ByRef lpType As Int32, ByRef lpData As Byte, ByRef lpcbData As Int32) As Int32
    Private Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Int32, ByVal lpValueName As String, ByVal lpReserved As Int32, ByRef lpType As Int32, ByRef lpData As Int32, ByRef lpcbData As Int32) As Int32
    Private Declare Function RegSetValueEx Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Int32, ByVal lpValueName As String, ByVal Reserved As Int32, ByVal dwType As Int32, ByVal lpData As String, ByVal cbData As Int32) As Int32
    Private Declare Function RegSetValueEx Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Int32, ByVal lpValueName As String, ByVal Reserved As Int32, ByVal dwType As Int32, ByRef lpData As Byte, ByVal cbData As Int32) As Int32
    Private Declare Function RegSetValueEx Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Int32, ByVal lpValueName As String, ByVal Reserved As Int32, ByVal dwType As Int32, ByRef lpData As Int32, ByVal cbData As Int32) As Int32
    Private Declare Function RegEnumValue Lib "advapi32.dll" Alias "RegEnumValueA" (ByVal hKey As Int32, ByVal dwIndex As Int32, ByVal lpValueName As String, ByRef lpcbValueName As Int32, ByVal lpReserved As Int32, ByRef lpType As Int32, ByVal lpData As String, ByRef lpcbData As Int32) As Int32
    Private Declare Function RegEnumKeyEx Lib "advapi32.dll" Alias "RegEnumKeyExA" (ByVal hKey As Int32, ByVal dwIndex As Int32, ByVal lpName As String, ByRef lpcbName As Int32, ByVal lpReserved As Int32, ByVal lpClass As String, ByRef lpcbClass As Int32, ByRef lpftLastWriteTime As Object) As Int32
    Private Declare Function RegDeleteKey Lib "advapi32.dll" Alias "RegDeleteKeyA" (ByVal hKey As Int32, ByVal lpSubKey As String) As Int32
    Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Int32, ByVal lpSubKey As String, ByVal Reserved As Int32, ByVal samDesired As Int32, ByRef phkResult As Int32) As Int32

    Private Const STANDARD_RIGHTS_ALL = &H1F0000
    Private Const SYNCHRONIZE = &H100000
    Private Const READ_CONTROL = &H20000

    'required to open a key
    Private Const STANDARD_RIGHTS_READ = (READ_CONTROL)
    Private Const STANDARD_RIGHTS_WRITE = (READ_CONTROL)
    Private Const KEY_CREATE_LINK = &H20
    Private Const KEY_CREATE_SUB_KEY = &H4
    Private Const KEY_ENUMERATE_SUB_KEYS = &H8
    Private Const KEY_NOTIFY = &H10
    Private Const KEY_QUERY_VALUE = &H1
    Private Const KEY_SET_VALUE = &H2

    ' Different levels of access to Registry
    Private Const KEY_READ As Boolean = True

    Private Const KEY_WRITE As Boolean = True

    Private Const KEY_EXECUTE As Boolean = True
    Private Const KEY_ALL_ACCESS As Boolean = True
    Private Const ERROR_NO_MORE_ITEMS As Short = 259


    ''' <summary>
    ''' Returns Nothing when the value is missing, a query fails, or the type is not REG_SZ,
    ''' REG_BINARY or REG_DWORD (a REG_MULTI_SZ value gives Nothing).
    ''' </summary>
    Private Function RegQueryStringValue(ByVal hKey As Reg_HKEY, ByVal strValueName As String) As Object
        Dim strvalue As String
        Dim lngResult As Int32
        Dim lngValueType As Int32
        Dim lngBuffer As Int32
        Dim strValueBuffer() As Byte
        Dim lngDataBufferSize As Int32

        ' The first call passes no data buffer, so it only fills in the value's type and its size
        ' in bytes, which size the buffer for the second call.
        lngResult = RegQueryValueEx(hKey, strValueName, 0, lngValueType, vbNullString, lngDataBufferSize)
        If lngResult = 0 Then
            If lngValueType = Reg_Const.REG_SZ Then
                ' The buffer is prefilled with null characters so the text can be cut at its first
                ' null afterwards.
                strvalue = New String(vbNullChar, lngDataBufferSize)
                lngResult = RegQueryValueEx(hKey, strValueName, 0, 0, strvalue, lngDataBufferSize)
                If lngResult = 0 Then
                    ' The text is cut just before its terminating null; a value stored without
                    ' one is kept whole.
                    RegQueryStringValue = Microsoft.VisualBasic.Left(strvalue, InStr(1, strvalue & vbNullChar, vbNullChar) - 1)
                End If
            ElseIf lngValueType = Reg_Const.REG_BINARY Then
                ' One byte per byte reported by the first call, e.g. 16 bytes gives indices 0 To
                ' 15.
                ReDim strValueBuffer(0 To lngDataBufferSize - 1)
                lngResult = RegQueryValueEx(hKey, strValueName, 0, 0, strValueBuffer(0), lngDataBufferSize)
                If lngResult = 0 Then
                    RegQueryStringValue = CopyArray((strValueBuffer))
                End If
            ElseIf lngValueType = Reg_Const.REG_DWORD Then
                lngResult = RegQueryValueEx(hKey, strValueName, 0, 0, lngBuffer, lngDataBufferSize)
                If lngResult = 0 Then
                    ' A REG_DWORD comes back as a number, not as text.
                    RegQueryStringValue = lngBuffer
                End If
            End If
        End If
    End Function


    ''' <summary>
    '''  Returns a string or an array of bytes corresponding to a specific Registry value
    ''' </summary>
    ''' <param name="hKey">
    ''' A root HKey in the Registry
    ''' </param>
    ''' <param name="strPath">
    '''  Reg File path
    ''' </param>
    ''' <param name="strValue">
    '''   Reg File Key Value
    ''' </param>
    ''' <returns>string data-value for the specific key</returns>
    Public Function GetString(ByVal hKey As Reg_HKEY, ByRef strPath As String, ByRef strValue As String)

        Dim lnghKey As Int32
        RegOpenKey(hKey, strPath, lnghKey)
        GetString = (RegQueryStringValue(lnghKey, strValue))
        RegCloseKey(lnghKey)
    End Function


    ''' <summary>
    '''   Sets a REG_SZ value in the Registry of this app.
    ''' </summary>
    ''' <param name="hKey">Root HKey in the Registry</param>
    ''' <param name="strPath">Path of this app entry</param>
    ''' <param name="strValue">String value</param>
    ''' <param name="strData">The actual data</param>
    ''' <remarks>If the setting already exists it will be overwritten.</remarks>
    Public Function reg_createstring(ByRef hKey As Reg_HKEY, ByRef strPath As String, ByRef strValue As String, ByRef strData As String)
        Dim lnghKey As Int32
        RegCreateKey(hKey, strPath, lnghKey)
        RegSetValueEx(lnghKey, strValue, 0, Reg_Const.REG_SZ, strData, Len(strData) + 1)
        RegCloseKey(lnghKey)

    End Function


    ''' <summary>
    '''   Sets a REG_BINARY value in the Registry of this app.
    ''' </summary>
    ''' <param name="hKey">Root HKey in the Registry</param>
    ''' <param name="strPath">Path of this app entry</param>
    ''' <param name="strValue">String value</param>
    ''' <param name="strData">The actual data</param>
    ''' <remarks>If the setting already exists it will be overwritten.</remarks>
    Public Function reg_createbinary(ByRef hKey As Reg_HKEY, ByRef strPath As String, ByRef strValue As String, ByRef strData() As Byte)
        Dim lnghKey As Int32

        RegCreateKey(hKey, strPath, lnghKey)
        ' The byte count is UBound + 1, e.g. an array 0 To 9 writes 10 bytes; strData needs at
        ' least one element or strData(0) throws.
        RegSetValueEx(lnghKey, strValue, 0, Reg_Const.REG_BINARY, strData(0), UBound(strData) + 1)

        RegCloseKey(lnghKey)
    End Function


    ''' <summary>
    '''    creates and sets the REG_DWORD value under specified root key
    ''' </summary>
    ''' <param name="hKey">root HKey in the Registry</param>
    ''' <param name="strPath">path of this app entry</param>
    ''' <param name="strValue">String value</param>
    ''' <param name="strData">The actual data</param>
    ''' <remarks></remarks>
    Public Function reg_createlong(ByRef hKey As Reg_HKEY, ByRef strPath As String, ByRef strValue As String, ByRef strData As String)

        Dim lnghKey As Int32
        RegCreateKey(hKey, strPath, lnghKey)
        ' CInt throws if strData is not a number or lies outside the Int32 range; 4 is the size of
        ' a DWORD in bytes.
        RegSetValueEx(lnghKey, strValue, 0, Reg_Const.REG_DWORD, CInt(strData), 4)
        RegCloseKey(lnghKey)

    End Function

    ''' <summary>
    '''   Deletes a value under specified root key
    ''' </summary>
    ''' <param name="hKey">root HKey in the Registry</param>
    ''' <param name="strPath">path of this app entry</param>
    ''' <param name="strValue">Value to be deleted</param>
    ''' <remarks></remarks>
    Public Function reg_deletevalue(ByRef hKey As Reg_HKEY, ByRef strPath As String, ByRef strValue As String)
        Dim lnghKey As Int32
        ' Opening with RegCreateKey means a missing key path is created before the delete runs.
        RegCreateKey(hKey, strPath, lnghKey)
        RegDeleteValue(lnghKey, strValue)
        RegCloseKey(lnghKey)
    End Function


    Public Function reg_createMultistring(ByRef hKey As Reg_HKEY, ByRef strPath As String, ByRef strValue As String, ByRef strData As String)

        Dim lnghKey As Int32

        RegCreateKey(hKey, strPath, lnghKey)
        ' Entries in strData are expected to be separated by vbNullChar, as REG_MULTI_SZ stores a
        ' list of null-ended strings.
        RegSetValueEx(lnghKey, strValue, 0, Reg_Const.REG_MULTI_SZ, strData, Len(strData) + 1)
        RegCloseKey(lnghKey)

    End Function

    ''' <summary>
    '''   Handles EnumValues
    ''' </summary>
    ''' <param name="oKey"> key value of Reg_HKEY </param>
    ''' <param name="regPath"> path of this entry is Reg file</param>
    ''' <param name="result"> returns an array of keyPath, key-value and RegKey</param>
    ''' <remarks></remarks>
    Public Sub reg_EnumValue(ByRef oKey As Reg_HKEY, ByRef regPath As String, ByRef result As Collection)

        Dim strValueName As String
        Dim strValueData As String
        Dim dwordBufferSize As Int32
        Dim strValueBufferSize As Int32
        Dim lngValueIndex As Int32
        Dim lngKeyHandle As Int32

        Dim arr(3) As String
        If RegOpenKey(oKey, regPath, lngKeyHandle) = 0 Then

            ' Both buffers hold 255 characters, matching the sizes passed in below.
            strValueName = Space(255)

            strValueData = Space(255)

            strValueBufferSize = 255

            dwordBufferSize = 255


            ' Only code 259 ends the loop; the index moves on after every call.
            Do While RegEnumValue(lngKeyHandle, lngValueIndex, strValueName, strValueBufferSize, 0, 0, strValueData, dwordBufferSize) <> ERROR_NO_MORE_ITEMS

                ' Values with no data are not added to result.
                If dwordBufferSize > 0 Then

                    ' ReDim makes a new array each pass, so arrays already added to result keep
                    ' their contents.
                    ReDim arr(3)

                    ' The returned name length does not count the terminator, so no character is
                    ' dropped here.
                    arr(0) = Microsoft.VisualBasic.Left(strValueName, strValueBufferSize)


                    ' The data size counts the terminating null, e.g. "abc" reports 4 and keeps 3
                    ' characters.
                    arr(1) = Microsoft.VisualBasic.Left(strValueData, dwordBufferSize - 1)


                    'We add the RegHKEY in the key path


                    arr(2) = CStr(oKey)

                    arr(3) = regPath


                    result.Add(arr)


                End If


                ' The index moves on even for skipped values, so each value is visited once.
                lngValueIndex = lngValueIndex + 1


                'Reset the Value Name and Data Buffer case we have to go through again...


                strValueName = Space(255)

                strValueData = Space(255)

                ' Both sizes are in and out parameters that the call overwrites with the actual
                ' lengths, so they go back to the full 255 before the next call.
                strValueBufferSize = 255

                dwordBufferSize = 255


            Loop

            ' The handle is closed only here, inside the branch where RegOpenKey succeeded.
            RegCloseKey(lngKeyHandle)

        End If


    End Sub


    ''' <summary>
    '''   Get the type of the key VALUE
    ''' </summary>
    ''' <param name="hKey">The root key in the registry</param>
    ''' <param name="strPath">path of this key entry</param>
    ''' <param name="strValueName">value-name of the key</param>
    ''' <returns>one among <c>REG_SZ</c>, <c>REG_BINARY</c>, <c>REG_DWORD</c>, <c>REG_MULTI_SZ</c></returns>
    ''' <remarks>Reg_Const enumerator takes cares of the returning values.</remarks>
    Public Function reg_getType(ByVal hKey As Reg_HKEY, ByVal strPath As String, ByVal strValueName As String) As Reg_Const
        Dim lngDataBufferSize As Int32
        Dim lngResults As Int32
        Dim lngValueType As Int32
        Dim lngKeyHandle As Int32

        RegOpenKey(hKey, strPath, lngKeyHandle)
        ' Passing no data buffer only asks for the type; if the value is missing, lngValueType
        ' stays 0, which is not a Reg_Const member.
        lngResults = RegQueryValueEx(lngKeyHandle, strValueName, 0, lngValueType, 0, lngDataBufferSize)

        reg_getType = CType(lngValueType, Reg_Const)

        RegCloseKey(lngKeyHandle)

    End Function


    ''' <summary>
    '''  Deletes a setting from my app's entry
    ''' </summary>
    ''' <param name="hKey">Root HKey in the Registry</param>
    ''' <param name="strPath">path of this app entry</param>
    ''' <param name="strValue">setting value name</param>
    ''' <remarks></remarks>
    Public Sub reg_DelSetting(ByRef hKey As Int32, ByRef strPath As String, ByRef strValue As String)

        Dim lnghKey As Int32
        ' hKey is a plain Int32 here, so an open key handle can be passed as well as a root key.
        RegCreateKey(hKey, strPath, lnghKey)
        RegDeleteValue(lnghKey, strValue)
        RegCloseKey(lnghKey)

    End Sub


    '''<summary>
    '''   Enumeration of Reg_HKEY
    '''</summary>
    '''<remarks>Possible values of a hKey. We dont want to pass random numbers</remarks>
    Enum Reg_HKEY
        ''' <summary>
        ''' As Int32 these values are negative, e.g. &amp;H80000001 is -2147483647, and CStr of a
        ''' member gives that number.
        ''' </summary>
        HKEY_CLASSES_ROOT = &H80000000
        HKEY_CURRENT_USER = &H80000001
        HKEY_LOCAL_MACHINE = &H80000002
        HKEY_USERS = &H80000003
        HKEY_PERFORMANCE_DATA = &H80000004
        HKEY_CURRENT_CONFIG = &H80000005
        HKEY_DYN_DATA = &H80000006
    End Enum

    ''' <summary>
    '''   Enumeration of registry values
    ''' </summary>
    ''' <remarks>Possible datatypes for entering a value in a Reg Key (REG file)</remarks>
    Enum Reg_Const
        REG_SZ = 1      'Standard string
        REG_BINARY = 3  'binary
        REG_DWORD = 4   '32 bit number
        REG_MULTI_SZ = 7 's string with embedded nulls
    End Enum


End Class
