''' <summary>
''' Reads a 9600-baud serial stream byte by byte, finds frames that start with 0, 1, 2 and publishes
''' each frame's fourth byte divided by ten as AFRValue. The loop runs until the loop flag is
''' cleared.
''' </summary>
Public Class ZT2SerialComm
    Inherits WBSerialComm

    Public Sub New(ByVal portName As String)
        MyBase.New(portName)

        _comPort.BaudRate = 9600
    End Sub

    Public Overrides Sub startSerialWBThread()
        Dim currentByte As Byte
        Dim listOfBytes As New List(Of Byte)
        Dim readAfrAOn As Boolean = False

        If Not _comPort.IsOpen Then
            Try
                _comPort.Open()
            Catch ex As Exception
                MsgBox(ex.ToString)
                Return
            End Try
            System.Threading.Thread.Sleep(500) 'give a while for hardwary/comport to wake up
        End If

        _loopState = True
        currentByte = readByte()
        While _loopState
            ' The current byte is 2 and the two bytes before it are 0 and 1. The buffer is rebuilt
            ' to hold only these three, so the next byte lands at index 3.
            If listOfBytes.Count >= 2 AndAlso 2 = currentByte AndAlso 1 = listOfBytes(listOfBytes.Count - 1) AndAlso 0 = listOfBytes(listOfBytes.Count - 2) Then
                readAfrAOn = True
                listOfBytes.Clear()
                listOfBytes.Add(0)
                listOfBytes.Add(1)
                listOfBytes.Add(currentByte)
            ElseIf readAfrAOn AndAlso listOfBytes.Count <= 14 Then
                listOfBytes.Add(currentByte)
                ' Index 3 is the reading in tenths, so 147 becomes 14.7.
                If listOfBytes.Count = 4 Then
                    rwlAfrValue.EnterWriteLock()
                    _afrValue = listOfBytes(3) / 10.0
                    rwlAfrValue.ExitWriteLock()
                ElseIf listOfBytes.Count = 14 Then
                    listOfBytes.Clear()
                    readAfrAOn = False
                End If
            Else
                listOfBytes.Add(currentByte)
                ' Only the last two bytes matter for finding the next header.
                If listOfBytes.Count > 2 Then listOfBytes.RemoveAt(0)
                readAfrAOn = False
            End If
            currentByte = readByte() 'read next byte
        End While
        closeSerialPort()
    End Sub

End Class
