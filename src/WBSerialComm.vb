Imports System.IO.Ports

''' <summary>
''' Base for wideband readers. A subclass runs the read loop in startSerialWBThread and publishes
''' _afrValue under rwlAfrValue, so AFRValue can be read from other threads.
''' </summary>
Public Class WBSerialComm
    Implements IDisposable

    Protected _comPort As System.IO.Ports.SerialPort
    Protected _afrValue As Single = 0.0
    Protected _loopState As Boolean 'if set to False, the thread exists
    Protected rwlAfrValue As New System.Threading.ReaderWriterLockSlim(System.Threading.LockRecursionPolicy.SupportsRecursion)

    Dim loopOnErrorOpening As Integer = 0

    Protected _majorErrorInSerialPort As Boolean = False

    Public Sub New(ByVal portName As String)
        MyBase.New()
        Try
            _comPort = New SerialPort()
            _comPort.DataBits = 8
            _comPort.StopBits = StopBits.One
            _comPort.Parity = Parity.None
            _comPort.Handshake = Handshake.None
            _comPort.PortName = portName
        Catch ex As Exception
            ' A failed setup is only flagged. From then on readByte returns 0 without touching the
            ' port.
            _majorErrorInSerialPort = True
        End Try

    End Sub

    Protected Sub closeSerialPort()
        If _comPort.IsOpen Then
            _comPort.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 for a missing port, a failed open or a failed read, so a real 0 byte cannot be
    ''' told apart from an error.
    ''' </summary>
    Protected Function readByte()
        Dim currentByte As Byte = 0

        If Not _majorErrorInSerialPort Then
            'reset Error counting
            loopOnErrorOpening = 0

            'wait until Comport is Open
            While Not _comPort.IsOpen
                ' AFRValue reads 0 while the port is closed, so readers never see a stale value.
                rwlAfrValue.EnterWriteLock()
                _afrValue = 0
                rwlAfrValue.ExitWriteLock()
                Try
                    _comPort.Open()
                    System.Threading.Thread.Sleep(300)
                    If _comPort.IsOpen Then Exit While
                Catch ex As Exception
                End Try
                System.Threading.Thread.Sleep(700)
                loopOnErrorOpening = loopOnErrorOpening + 1
                ' Each failed attempt takes about 1 s (300 + 700 ms), so it gives up after about
                ' 20 s. Clearing _loopState ends the caller's read loop, and the read below then
                ' fails and yields 0.
                If loopOnErrorOpening >= 20 Then
                    _loopState = False
                    Exit While
                End If
            End While

            Try
                ' This blocks until a byte arrives or the read fails.
                currentByte = _comPort.ReadByte()
            Catch ex As Exception
                currentByte = 0
                ' A closed port is reopened on the next call, with the waits and the give-up above.
                closeSerialPort()
            End Try
        Else
            currentByte = 0
        End If
        Return currentByte
    End Function

    Public Overridable Sub startSerialWBThread()
        'Do nothing. This method is overriden the an inheririted class
    End Sub

    Public Sub stopSerialWBThread()
        ' This only raises a flag. The loop notices it after its current readByte returns.
        _loopState = False
    End Sub

    Public Function threadRunning() As Boolean
        Return _loopState
    End Function

    Public ReadOnly Property AFRValue() As Single
        Get
            rwlAfrValue.EnterReadLock()
            Dim value As Single = _afrValue
            rwlAfrValue.ExitReadLock()
            Return value
        End Get
    End Property

    ' IDisposable
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' DO NOT ADD MORE CODE HERE!!!!
            End If

            ' The flag is raised first and the loop gets 500 ms to see it. Closing the port then
            ' makes a blocking read fail, so the loop can exit.
            _loopState = False
            System.Threading.Thread.Sleep(500)
            closeSerialPort()

            ' IMPORTANT: the serial communication resources need to be shutdown here when the parent window called for GUI disposal
        End If
        Me.disposedValue = True
    End Sub

End Class
