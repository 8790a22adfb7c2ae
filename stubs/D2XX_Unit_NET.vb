' STAND-IN: FTDI's D2XX driver is a Windows DLL and the ECU is a device; neither can be had here.
' This module stands in for both, with only the members the program uses. It keeps a simulated
' ECU memory (32-bit addresses, unset bytes read 0, empty at each start) and answers the cable
' protocol: every byte written is echoed, one wake-up byte follows the break, then
'   224 + address(4) + count(2): count bytes, byte i read through the 4-byte pointer at address + 4*i
'   225 + address(4) + size(2): size bytes of memory from the address
'   226 + address(4) + size(2) + data: the data is stored at the address
'   any other byte b: one byte, the memory byte at address b.
' Only device index 0 exists.
Module D2XX_Unit_NET
    Public Const FT_OK As Integer = 0
    Public Const FT_PURGE_RX As Integer = 1
    Public Const FT_PURGE_TX As Integer = 2
    Private Const FT_DEVICE_NOT_FOUND As Integer = 2
    Private Const FT_IO_ERROR As Integer = 4
    Private Const BUFFER_SIZE As Integer = 65535 + 6

    Public FT_Status As Integer
    Public FT_Handle As Integer
    Public FT_RxQ_Bytes As Integer
    Public FT_In_Buffer(BUFFER_SIZE) As Byte
    Public FT_Out_Buffer(BUFFER_SIZE) As Byte

    Private ecuMemory As New Dictionary(Of Long, Byte)
    Private received As New Queue(Of Byte)
    Private command As New List(Of Byte)
    Private portOpen As Boolean

    Public Function FT_OpenByIndex(ByVal deviceIndex As Integer, ByRef handle As Integer) As Integer
        If deviceIndex <> 0 Then Return FT_DEVICE_NOT_FOUND
        portOpen = True
        handle = 1
        received.Clear()
        command.Clear()
        Return FT_OK
    End Function

    Public Function FT_ResetDevice(ByVal handle As Integer) As Integer
        Return portStatus()
    End Function

    Public Function FT_Purge(ByVal handle As Integer, ByVal mask As Integer) As Integer
        If (mask And FT_PURGE_RX) <> 0 Then received.Clear()
        Return portStatus()
    End Function

    Public Function FT_SetTimeouts(ByVal handle As Integer, ByVal readTimeout As Integer, ByVal writeTimeout As Integer) As Integer
        Return portStatus()
    End Function

    Public Function FT_SetLatencyTimer(ByVal handle As Integer, ByVal latency As Integer) As Integer
        Return portStatus()
    End Function

    Public Function FT_SetBaudRate(ByVal handle As Integer, ByVal baudRate As Integer) As Integer
        Return portStatus()
    End Function

    Public Function FT_SetBreakOn(ByVal handle As Integer) As Integer
        Return portStatus()
    End Function

    ''' <summary>
    ''' The ECU wakes up when the break ends and sends one byte.
    ''' </summary>
    Public Function FT_SetBreakOff(ByVal handle As Integer) As Integer
        If portOpen Then received.Enqueue(0)
        Return portStatus()
    End Function

    Public Function FT_GetQueueStatus(ByVal handle As Integer, ByRef rxBytes As Integer) As Integer
        rxBytes = received.Count
        Return portStatus()
    End Function

    ''' <summary>
    ''' The bytes go into FT_In_Buffer from index 0; the caller passes FT_In_Buffer(0).
    ''' </summary>
    Public Function FT_Read_Bytes(ByVal handle As Integer, ByRef buffer As Byte, ByVal count As Integer, ByRef bytesReturned As Integer) As Integer
        bytesReturned = moveReceived(count)
        If bytesReturned < count Then Return FT_IO_ERROR
        Return portStatus()
    End Function

    Public Sub Read_Data_Bytes(ByVal count As Integer)
        Dim bytesReturned As Integer
        FT_Status = FT_Read_Bytes(FT_Handle, FT_In_Buffer(0), count, bytesReturned)
    End Sub

    Public Sub Write_Data_Bytes(ByVal count As Integer)
        If Not portOpen Then
            FT_Status = FT_IO_ERROR
            Exit Sub
        End If
        For i As Integer = 0 To count - 1
            ecuReceive(FT_Out_Buffer(i))
        Next
        FT_Status = FT_OK
    End Sub

    Public Sub Close_USB_Device()
        portOpen = False
        received.Clear()
        command.Clear()
    End Sub

    Public Sub Sleep(ByVal milliseconds As Integer)
        Threading.Thread.Sleep(milliseconds)
    End Sub

    Private Function portStatus() As Integer
        If portOpen Then Return FT_OK
        Return FT_IO_ERROR
    End Function

    Private Function moveReceived(ByVal count As Integer) As Integer
        Dim moved As Integer = 0
        While moved < count AndAlso received.Count > 0
            FT_In_Buffer(moved) = received.Dequeue()
            moved += 1
        End While
        Return moved
    End Function

#Region " Simulated ECU "
    Private Function memoryAt(ByVal address As Long) As Byte
        Dim value As Byte = 0
        ecuMemory.TryGetValue(address And &HFFFFFFFFL, value)
        Return value
    End Function

    Private Function longAt(ByVal address As Long) As Long
        Return (CLng(memoryAt(address)) << 24) Or (CLng(memoryAt(address + 1)) << 16) Or (CLng(memoryAt(address + 2)) << 8) Or memoryAt(address + 3)
    End Function

    Private Sub ecuReceive(ByVal value As Byte)
        received.Enqueue(value)
        command.Add(value)
        Select Case command(0)
            Case 224, 225, 226
                If command.Count < 7 Then Exit Sub
                Dim address As Long = (CLng(command(1)) << 24) Or (CLng(command(2)) << 16) Or (CLng(command(3)) << 8) Or command(4)
                Dim size As Integer = command(5) * 256 + command(6)
                If command(0) = 226 Then
                    If command.Count < 7 + size Then Exit Sub
                    For i As Integer = 0 To size - 1
                        ecuMemory((address + i) And &HFFFFFFFFL) = command(7 + i)
                    Next
                Else
                    For i As Integer = 0 To size - 1
                        If command(0) = 224 Then
                            received.Enqueue(memoryAt(longAt(address + 4 * i)))
                        Else
                            received.Enqueue(memoryAt(address + i))
                        End If
                    Next
                End If
            Case Else
                received.Enqueue(memoryAt(value))
        End Select
        command.Clear()
    End Sub
#End Region

End Module
