Imports System.Runtime.InteropServices

''' <summary>
''' Declares the bindings into the native library "lc" for a hardware device: opening and closing
''' it, password checks and changes, block reads and writes, encryption and decryption, and hardware
''' and software info queries. LC_open returns a handle through its ByRef argument, and every call
''' except LC_get_software_info takes that handle until LC_close releases it. The functions return
''' integer status codes that match the LC_ constants. Because these are Declare statements without
''' a character set, the String arguments are marshalled as ANSI strings. The structures are filled
''' in by the native side through their ByRef parameters.
''' </summary>
Module MDL_LC
    Structure LC_hardware_info
        Dim developerNumber As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)>
        Dim serialNumber As Byte()
        Dim setDate As Integer
        Dim reservation As Integer

    End Structure

    'console software info
    Structure LC_software_info
        ''' <summary>
        ''' Filled by LC_get_software_info, which needs no open handle.
        ''' </summary>
        Dim version As Integer
        Dim reservation As Integer

    End Structure

    '
    ' The LC functions return int value, here are error code definitions.
    '
    Public Const LC_SUCCESS As Short = 0
    ''' <summary>
    ''' Any result other than LC_SUCCESS (0) is one of these failure codes.
    ''' </summary>
    Public Const LC_OPEN_DEVICE_FAILED As Short = 1
    Public Const LC_FIND_DEVICE_FAILED As Short = 2
    Public Const LC_INVALID_PARAMETER As Short = 3
    Public Const LC_INVALID_BLOCK_NUMBER As Short = 4
    Public Const LC_HARDWARE_COMMUNICATE_ERROR As Short = 5
    Public Const LC_INVALID_PASSWORD As Short = 6
    Public Const LC_ACCESS_DENIED As Short = 7
    Public Const LC_ALREADY_OPENED As Short = 8
    Public Const LC_ALLOCATE_MEMORY_FAILED As Short = 9
    Public Const LC_INVALID_UPDATE_PACKAGE As Short = 10
    Public Const LC_SYN_ERROR As Short = 11
    Public Const LC_OTHER_ERROR As Short = 12

    ''' <summary>
    ''' The handle comes back ByRef and is only meaningful when the result is LC_SUCCESS; the vendor
    ''' and index values pick which device is opened.
    ''' </summary>
    Public Declare Function LC_open Lib "lc" (ByVal vendor As Integer, ByVal index As Integer, ByRef handle As Integer) As Integer
    Public Declare Function LC_close Lib "lc" (ByVal handle As Integer) As Integer
    Public Declare Function LC_passwd Lib "lc" (ByVal handle As Integer, ByVal flag As Integer, ByVal passwd As String) As Integer
    ''' <summary>
    ''' The buffer argument is passed ByRef As Byte, so the native side gets the address of the byte
    ''' passed in; a block outside the device's range yields LC_INVALID_BLOCK_NUMBER.
    ''' </summary>
    Public Declare Function LC_read Lib "lc" (ByVal handle As Integer, ByVal block As Integer, ByRef buffer As Byte) As Integer
    Public Declare Function LC_write Lib "lc" (ByVal handle As Integer, ByVal block As Integer, ByRef buffer As Byte) As Integer
    ''' <summary>
    ''' Plaintext and ciphertext are separate ByRef byte arguments, one for input and one for
    ''' output.
    ''' </summary>
    Public Declare Function LC_encrypt Lib "lc" (ByVal handle As Integer, ByRef plaintext As Byte, ByRef ciphertext As Byte) As Integer
    Public Declare Function LC_decrypt Lib "lc" (ByVal handle As Integer, ByRef ciphertext As Byte, ByRef plaintext As Byte) As Integer
    Public Declare Function LC_set_passwd Lib "lc" (ByVal handle As Integer, ByVal flag As Integer, ByVal newpasswd As String, ByVal reties As Integer) As Integer
    Public Declare Function LC_change_passwd Lib "lc" (ByVal handle As Integer, ByVal flag As Integer, ByVal oldpasswd As String, ByVal newpasswd As String) As Integer
    Public Declare Function LC_get_hardware_info Lib "lc" (ByVal handle As Integer, ByRef info As LC_hardware_info) As Integer
    Public Declare Function LC_get_software_info Lib "lc" (ByRef info As LC_software_info) As Integer
End Module
