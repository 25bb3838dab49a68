' Lists the names of computers visible on the network by calling the Win32 NetServerEnum API at
' information level 101. GetNetworkComputers asks for every server type in one call and walks the
' returned native buffer as an array of SERVER_INFO_101 records. It copies each name into a
' managed string array and then frees the buffer with NetApiBufferFree. It returns Nothing on
' failure, on an exception, or when no entries are read.
Namespace Helper
Public Class NetworkComputersEnum

    ''' <summary>
    ''' Unicode strings are passed as wide strings. The buffer receives memory that the API
    ''' allocates, which must be released with NetApiBufferFree.
    ''' </summary>
    <Runtime.InteropServices.DllImport("netapi32.dll", EntryPoint:="NetServerEnum", ExactSpelling:=True, CharSet:=Runtime.InteropServices.CharSet.Unicode, SetLastError:=True, CallingConvention:=Runtime.InteropServices.CallingConvention.StdCall)> _
    Public Shared Function NetServerEnum( _
            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> _
            ByVal servername As String, _
            ByVal level As Integer, _
            <Runtime.InteropServices.Out()> ByRef buffer As IntPtr, _
            ByVal prefmaxlen As Integer, _
            ByRef entriesread As Integer, _
            ByRef totalentries As Integer, _
            ByVal servertype As SV_101_TYPES, _
            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> _
            ByVal domain As String, _
            ByRef resumehandle As Integer) _
        As Integer
    End Function

    ''' <summary>
    ''' Releases a buffer allocated by NetServerEnum. Call it only after every string has been
    ''' copied out.
    ''' </summary>
    <Runtime.InteropServices.DllImport("netapi32.dll", EntryPoint:="NetApiBufferFree")> _
    Public Shared Function NetApiBufferFree(ByVal buffer As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Only success is named here; the code treats any other return code as failure.
    ''' </summary>
    Public Enum NERR As Integer
        NERR_Success = 0
    End Enum

    ''' <summary>
    ''' Field order and types must match the native record, because PtrToStructure and SizeOf rely
    ''' on this layout to read and step through the buffer.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)> _
    Public Structure SERVER_INFO_101
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U4)> _
        Public sv101_platform_id As UInteger
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> _
        Public sv101_name As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U4)> _
        Public sv101_version_major As UInteger
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U4)> _
        Public sv101_version_minor As UInteger
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U4)> _
        Public sv101_type As UInteger
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> _
        Public sv101_comment As String
    End Structure

    ''' <summary>
    ''' Bit flags that can be combined. SV_TYPE_ALL has every bit set and selects all types.
    ''' </summary>
    Public Enum SV_101_TYPES As Integer
        SV_TYPE_WORKSTATION = &H1
        SV_TYPE_SERVER = &H2
        SV_TYPE_SQLSERVER = &H4
        SV_TYPE_DOMAIN_CTRL = &H8
        SV_TYPE_DOMAIN_BAKCTRL = &H10
        SV_TYPE_TIME_SOURCE = &H20
        SV_TYPE_AFP = &H40
        SV_TYPE_NOVELL = &H80
        SV_TYPE_DOMAIN_MEMBER = &H100
        SV_TYPE_PRINTQ_SERVER = &H200
        SV_TYPE_DIALIN_SERVER = &H400
        SV_TYPE_XENIX_SERVER = &H800
        SV_TYPE_SERVER_UNIX = &H800
        SV_TYPE_NT = &H1000
        SV_TYPE_WFW = &H2000
        SV_TYPE_SERVER_MFPN = &H4000
        SV_TYPE_SERVER_NT = &H8000
        SV_TYPE_POTENTIAL_BROWSER = &H10000
        SV_TYPE_BACKUP_BROWSER = &H20000
        SV_TYPE_MASTER_BROWSER = &H40000
        SV_TYPE_DOMAIN_MASTER = &H80000
        SV_TYPE_SERVER_OSF = &H100000
        SV_TYPE_SERVER_VMS = &H200000
        SV_TYPE_WINDOWS = &H400000
        SV_TYPE_DFS = &H800000
        SV_TYPE_CLUSTER_NT = &H1000000
        SV_TYPE_TERMINALSERVER = &H2000000
        SV_TYPE_CLUSTER_VS_NT = &H4000000
        SV_TYPE_DCE = &H10000000
        SV_TYPE_ALTERNATE_XPORT = &H20000000
        SV_TYPE_LOCAL_LIST_ONLY = &H40000000
        SV_TYPE_DOMAIN_ENUM = &H80000000
        SV_TYPE_ALL = &HFFFFFFFF
    End Enum


    Shared Function GetNetworkComputers() As String()

        Dim retVal As NERR
        Dim si101 As New SERVER_INFO_101
        Dim bufPtr As IntPtr = IntPtr.Zero
        Dim ComputerList As String()

        Dim entriesread As Integer = 0
        Dim totalentries As Integer = 0

        Dim resumehandle As Integer

        ComputerList = Nothing

        Try
            ' A null server name queries the local computer and a null domain queries its primary
            ' domain. Level 101 must match SERVER_INFO_101, and -1 for prefmaxlen lets the API
            ' allocate as much as the full list needs.
            retVal = NetServerEnum(Nothing, 101, bufPtr, -1, entriesread, _
                                   totalentries, SV_101_TYPES.SV_TYPE_ALL, Nothing, resumehandle)

            Dim iNameIndex As Long
            Dim i As Integer
            Dim size As Integer

            If retVal = NERR.NERR_Success Then

                ' The pointer is held as a 64-bit number so it can be advanced by record size in
                ' both 32-bit and 64-bit processes.
                iNameIndex = bufPtr.ToInt64()

                For i = 0 To entriesread - 1
                    Dim cur As New IntPtr(iNameIndex)
                    ' PtrToStructure copies both string fields into managed strings, so the names
                    ' stay valid after the buffer is freed.
                    si101 = CType(Runtime.InteropServices.Marshal.PtrToStructure(cur, si101.GetType), SERVER_INFO_101)

                    If Not ComputerList Is Nothing Then
                        size = ComputerList.Length
                    End If
                    ' size starts at 0, so the first pass makes a one-element array and each later
                    ' pass adds one. Three entries give lengths 1, 2 and 3.
                    ReDim Preserve ComputerList(size)

                    ComputerList(size) = si101.sv101_name
                    ' Steps to the next record. A record is 40 bytes in a 64-bit process, with
                    ' pointers aligned to 8, and 24 bytes in a 32-bit one, so entry i starts at
                    ' bufPtr plus i times that size.
                    iNameIndex = iNameIndex + Runtime.InteropServices.Marshal.SizeOf(si101)
                Next
            End If

            retVal = CType(NetApiBufferFree(bufPtr), NERR)
            ' ComputerList is still Nothing when the call failed or read no entries, so callers
            ' must test for Nothing.
            Return ComputerList

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
End Namespace
