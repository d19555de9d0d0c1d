' Declares the ANSI Windows networking functions from mpr.dll that connect and disconnect network
' resources, with the constants and NETRESOURCE structure they use. WNetAddConnection2 takes a
' NETRESOURCE whose scope, type, display type and usage fields draw on the constants below. The
' functions return NO_ERROR or a Win32 error code such as those listed.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Module modNet

        ''' <summary>
        ''' Maps lpszLocalName, such as a drive letter, to the share in lpszNetPath; a Declare
        ''' without a charset marshals the strings as ANSI, matching the A entry point.
        ''' </summary>
        Public Declare Function WNetAddConnection Lib "mpr.dll" Alias "WNetAddConnectionA" (ByVal lpszNetPath As String, ByVal lpszPassword As String, ByVal lpszLocalName As String) As Integer

        ''' <summary>
        ''' A nonzero bForce breaks the connection even when files or jobs are open on it.
        ''' </summary>
        Public Declare Function WNetCancelConnection Lib "mpr.dll" Alias "WNetCancelConnectionA" (ByVal lpszName As String, ByVal bForce As Integer) As Integer

        ' WNetAddConnection2 flags:  describe the connection; specify changes
        Public Declare Function WNetAddConnection2 Lib "mpr.dll" Alias "WNetAddConnection2A" (ByRef lpNetResource As NETRESOURCE, ByVal lpPassword As String, ByVal lpUserName As String, ByVal dwFlags As Integer) As Integer

        ''' <summary>
        ''' Passed as dwFlags to remember the connection in the user profile, or to
        ''' WNetCancelConnection2 to forget it.
        ''' </summary>
        Public Const CONNECT_UPDATE_PROFILE As Integer = &H1

        Public Declare Function WNetCancelConnection2 Lib "mpr.dll" Alias "WNetCancelConnection2A" (ByVal lpName As String, ByVal dwFlags As Integer, ByVal fForce As Integer) As Integer


        '  The RESOURCE enumeration flags describe types of objects
        '  to be enumerated.  These flags are not treated as masks,
        '  for historical reasons.  Use one flag at a time for the
        '  enumeration.
        Public Const RESOURCE_CONNECTED As Integer = &H1
        Public Const RESOURCE_GLOBALNET As Integer = &H2
        Public Const RESOURCE_REMEMBERED As Integer = &H3
        Public Const RESOURCE_RECENT As Integer = &H4
        Public Const RESOURCE_CONTEXT As Integer = &H5

        ''' <summary>
        ''' These are values for NETRESOURCE.dwType, and DISK is the type used for drive mappings.
        ''' </summary>
        Public Const RESOURCETYPE_ANY As Integer = &H0
        Public Const RESOURCETYPE_DISK As Integer = &H1
        Public Const RESOURCETYPE_PRINT As Integer = &H2
        ''' <summary>
        ''' As an Integer literal, &amp;HFFFFFFFF is -1.
        ''' </summary>
        Public Const RESOURCETYPE_UNKNOWN As Integer = &HFFFFFFFF

        '  The RESOURCEUSAGE flags describe how a given net resource
        '  can be used.
        Public Const RESOURCEUSAGE_CONNECTABLE As Integer = &H1
        Public Const RESOURCEUSAGE_CONTAINER As Integer = &H2

        Public Const RESOURCEUSAGE_NOLOCALDEVICE As Integer = &H4
        Public Const RESOURCEUSAGE_SIBLING As Integer = &H8
        Public Const RESOURCEUSAGE_ATTACHED As Integer = &H10
        ''' <summary>
        ''' Equals &amp;H13 (1 Or 2 Or &amp;H10 = 19); NOLOCALDEVICE and SIBLING are not included.
        ''' </summary>
        Public Const RESOURCEUSAGE_ALL As Integer = (RESOURCEUSAGE_CONNECTABLE Or RESOURCEUSAGE_CONTAINER Or RESOURCEUSAGE_ATTACHED)
        ''' <summary>
        ''' As an Integer, &amp;H80000000 is Integer.MinValue.
        ''' </summary>
        Public Const RESOURCEUSAGE_RESERVED As Integer = &H80000000 '  Not used as a mask.

        '  The RESOURCEDISPLAYTYPE enumeration flags specify the preferred
        '  method of displaying the net resource in a network browser.

        Public Const RESOURCEDISPLAYTYPE_GENERIC As Integer = &H0
        Public Const RESOURCEDISPLAYTYPE_DOMAIN As Integer = &H1
        Public Const RESOURCEDISPLAYTYPE_SERVER As Integer = &H2
        Public Const RESOURCEDISPLAYTYPE_SHARE As Integer = &H3
        Public Const RESOURCEDISPLAYTYPE_FILE As Integer = &H4
        Public Const RESOURCEDISPLAYTYPE_GROUP As Integer = &H5
        Public Const RESOURCEDISPLAYTYPE_NETWORK As Integer = &H6
        Public Const RESOURCEDISPLAYTYPE_ROOT As Integer = &H7
        Public Const RESOURCEDISPLAYTYPE_SHAREADMIN As Integer = &H8
        Public Const RESOURCEDISPLAYTYPE_DIRECTORY As Integer = &H9
        Public Const RESOURCEDISPLAYTYPE_TREE As Integer = &HA
        Public Const RESOURCEDISPLAYTYPE_NDSCONTAINER As Integer = &HB


        ''' <summary>
        ''' This is the success result of the WNet calls; the codes below are Short and widen when
        ''' compared with the Integer results.
        ''' </summary>
        Public Const NO_ERROR As Short = 0

        Public Const ERROR_ACCESS_DENIED As Short = 5
        Public Const ERROR_ALREADY_ASSIGNED As Short = 85
        Public Const ERROR_BAD_DEV_TYPE As Short = 66
        Public Const ERROR_BAD_DEVICE As Short = 1200
        Public Const ERROR_BAD_NET_NAME As Short = 67
        Public Const ERROR_BAD_PROFILE As Short = 1206
        Public Const ERROR_CANNOT_OPEN_PROFILE As Short = 1205
        Public Const ERROR_DEVICE_ALREADY_REMEMBERED As Short = 1202
        ''' <summary>
        ''' The network provider failed, and its own detail comes from WNetGetLastError.
        ''' </summary>
        Public Const ERROR_EXTENDED_ERROR As Short = 1208
        Public Const ERROR_INVALID_PASSWORD As Short = 86
        Public Const ERROR_NO_NET_OR_BAD_PATH As Short = 1203
        Public Const ERROR_NO_NETWORK As Short = 1222

        ''' <summary>
        ''' Fields follow the order of the Win32 NETRESOURCE, which the marshaler keeps because a
        ''' structure is sequential by default; the strings travel as ANSI pointers.
        ''' </summary>
        Public Structure NETRESOURCE
            Dim dwScope As Integer
            Dim dwType As Integer
            Dim dwDisplayType As Integer
            Dim dwUsage As Integer
            Dim lpLocalName As String
            Dim lpRemoteName As String
            Dim lpComment As String
            Dim lpProvider As String
        End Structure

    End Module
