' Runs a logging session over an FTDI USB serial link. It opens and wakes the device, then loops
' on the calling thread. Each pass either reads a whole byte table in one request
' (StartLoggingDMA) or sends one request byte at a time (StartLoggingMUT), and turns the bytes
' into values through each request's formula. Values land in _results, which other threads copy
' through the results property; when saving, each pass becomes a CSV row that is written to the
' file in the background once the buffer grows large. Other threads queue one RAM read or write at
' a time, which the loop carries out between passes. intialValues must run before any loop or
' offlineWrite, and stopThreadPlease ends a loop at its next check.
Option Strict On
Imports System.IO
Imports EvoLiveMap.D2XX_Unit_NET

Public Class EvoDMAIO

    ''' <summary>
    ''' When True, the port is not opened and the MUT loop fakes each reply byte with orand.
    ''' </summary>
    Private _DEBUG As Boolean = False
    Private orand As Random
    ''' <summary>
    ''' Decimal places kept for the elapsed-seconds column.
    ''' </summary>
    Const TIME_ROUNDING As Byte = 4
    ''' <summary>
    ''' Buffer length in characters past which the CSV text is handed to a background write; also
    ''' the starting capacity set in startLogger.
    ''' </summary>
    Const SB_MAX_CAPACITY As Integer = 70000
    Const SB_BUF_SIZE As Integer = 65536
    Private fs As FileStream
    Private Logger As StreamWriter
    Private outpBuffer As New System.Text.StringBuilder
    Private calc As New mcCalc
    ''' <summary>
    ''' Set at the end of startLogger; the elapsed time stored in _results(0) is measured from it.
    ''' </summary>
    Private initialTime As Date = Nothing
    ''' <summary>
    ''' Eight hex digits sent as four address bytes, e.g. "0001A2B3" becomes 0x00, 0x01, 0xA2, 0xB3.
    ''' </summary>
    Private _mutTableAddress As String
    Private _loggingDirectory As String
    ''' <summary>
    ''' Holds Requests objects; request i owns slot i + 1 of _results.
    ''' </summary>
    Private _requestList As ArrayList
    Private _baudRate As Integer
    ''' <summary>
    ''' Highest table offset read per DMA pass; _maxRequestID + 1 is sent as a single length byte,
    ''' so it has to fit in one byte.
    ''' </summary>
    Private _maxRequestID As Integer
    ''' <summary>
    ''' Slot 0 holds seconds since initialTime and slot i + 1 the value of request i; sized by
    ''' intialValues.
    ''' </summary>
    Private _results() As Single

    Private _saveToDisk As Boolean
    ''' <summary>
    ''' Caller value from readFromRam, handed back unchanged with resultsReadEvent.
    ''' </summary>
    Private _tempData As Integer
    ''' <summary>
    ''' Milliseconds paused after each one-byte command before the address bytes follow.
    ''' </summary>
    Private _mutSleep As Integer
    ''' <summary>
    ''' Polled by both loops; set by stopThreadPlease, by a short table read and by a failed MUT
    ''' reply.
    ''' </summary>
    Private _stopThreadCMD As Boolean
    Private _CurrentlyLogging As Byte
    ''' <summary>
    ''' At most one RAM job is pending: readFromRam and writeToRam wait while this is not None, and
    ''' the loop resets it after carrying the job out.
    ''' </summary>
    Private _specialRequest As Byte
    ''' <summary>
    ''' Read results are copied into this array and write data is sent from it.
    ''' </summary>
    Private _RWbuffer() As Byte
    Private _ramAddress As String
    Private _settingInitialized As Boolean
    Private _deviceID As Byte
    ''' <summary>
    ''' rwlResults guards _results and rwlRWBuffer guards _RWbuffer; the public properties return
    ''' clones taken under a read lock.
    ''' </summary>
    Dim rwlResults As New System.Threading.ReaderWriterLockSlim(Threading.LockRecursionPolicy.SupportsRecursion)
    Dim rwlRWBuffer As New System.Threading.ReaderWriterLockSlim(Threading.LockRecursionPolicy.SupportsRecursion)

    ''' <summary>
    ''' flushToLogger runs on a pool thread through this delegate; arLogger tracks that write so the
    ''' next write and closeLogger can wait for it.
    ''' </summary>
    Private Delegate Sub InvokeWrite(ByVal data As String)
    Dim delegLogger As InvokeWrite
    Dim arLogger As IAsyncResult

    Protected Friend Enum SpecialRequestEnum As Byte
        None = 0
        ReadRam = 1
        WriteRam = 2
    End Enum

    Protected Friend Enum LoggerStatusEnum As Byte
        Stopped = 0
        Initialised = 1
        Running = 2
    End Enum

    ''' <summary>
    ''' Raised on the logging thread after a RAM read, with a copy of the bytes and the tempData
    ''' passed to readFromRam.
    ''' </summary>
    Public Event resultsReadEvent(ByVal ramBuffer() As Byte, ByVal tempData As Integer)
    Public Event messageEvent(ByVal msg As String)

    ''' <summary>
    ''' Both arrays start with a single element until intialValues and the RAM calls give them real
    ''' sizes.
    ''' </summary>
    Public Sub New()
        If _DEBUG Then
            orand = New Random(DateTime.Now.Millisecond)
        End If
        _CurrentlyLogging = LoggerStatusEnum.Stopped
        _saveToDisk = False
        _specialRequest = SpecialRequestEnum.None
        _stopThreadCMD = False
        _mutSleep = 2
        _settingInitialized = False
        ReDim _RWbuffer(0)
        ReDim Me._results(0)
    End Sub

    ''' <summary>
    ''' If the port cannot be opened or the file cannot be created, both are closed and the error
    ''' goes out through messageEvent instead of being thrown. Otherwise each pass stamps the time,
    ''' reads the table, evaluates every request, appends a CSV row when saving, and carries out any
    ''' pending RAM job.
    ''' </summary>
    Public Sub StartLoggingDMA()
        Dim timeNow As TimeSpan
        If Not _settingInitialized Then
            RaiseEvent messageEvent("Cannot Start Logger Settings Not Initialised")
            Exit Sub
        End If
        _CurrentlyLogging = LoggerStatusEnum.Initialised
        Try
            If Not _DEBUG Then openFTDIPort()
            startLogger()
        Catch ex As Exception
            _CurrentlyLogging = LoggerStatusEnum.Stopped
            endFTDIPort()
            closeLogger()
            RaiseEvent messageEvent(ex.Message)
            Exit Sub
        End Try

        ' readFromRam and writeToRam refuse jobs unless the status is Running.
        _CurrentlyLogging = LoggerStatusEnum.Running

        While Not _stopThreadCMD

            ' Example: 12.345678 s after initialTime, slot 0 becomes 12.3457 with four decimal
            ' places.
            timeNow = DateTime.Now.Subtract(initialTime)
            _results(0) = CSng(Math.Round(timeNow.TotalSeconds, TIME_ROUNDING))
            sendDMARequests()
            ' A short table read sets the stop flag; leaving here keeps its bytes out of _results
            ' and out of the file.
            If _stopThreadCMD Then Exit While
            evaluateRequestsToResults()
            If _saveToDisk Then
                addRequestsToSBBuffer()
                ' Waiting for the previous write keeps to one background write on Logger at a
                ' time; the buffer is then replaced, so the string handed off is never appended to
                ' again.
                If outpBuffer.Length > SB_MAX_CAPACITY Then
                    While (Not arLogger Is Nothing) AndAlso (Not arLogger.IsCompleted)
                        Sleep(5)
                    End While
                    beginWrite(outpBuffer.ToString)
                    outpBuffer = New System.Text.StringBuilder
                End If
            End If
            ' RAM requests are serviced between table polls, so their traffic never interleaves
            ' with a poll on the same port.
            If _specialRequest = SpecialRequestEnum.ReadRam Then
                readRamDMA()
                RaiseEvent resultsReadEvent(RWBuffer, _tempData)
                _specialRequest = SpecialRequestEnum.None
            ElseIf _specialRequest = SpecialRequestEnum.WriteRam Then
                writeRamDMA()
                RaiseEvent messageEvent("Ram Written Succesfully")
                _specialRequest = SpecialRequestEnum.None
            End If
        End While
        _CurrentlyLogging = LoggerStatusEnum.Stopped
        endFTDIPort()
        ' Two blank lines end the file; closeLogger writes them together with any rows still
        ' buffered.
        outpBuffer.AppendLine()
        outpBuffer.AppendLine()
        closeLogger()
    End Sub

    ''' <summary>
    ''' Each request's ID goes out as one byte and the reply is evaluated. The whole pass holds the
    ''' write lock on _results, so a reader of results sees either the previous pass or the complete
    ''' new one.
    ''' </summary>
    Public Sub StartLoggingMUT()
        Dim output As Byte
        Dim timenow As TimeSpan
        Dim tempValue As Byte
        Dim replaceString As String
        Dim pos As Integer
        If Not _settingInitialized Then
            RaiseEvent messageEvent("Cannot Start Logger Settings Not Initialised")
            Exit Sub
        End If
        _CurrentlyLogging = LoggerStatusEnum.Initialised
        Try
            If Not _DEBUG Then openFTDIPort()
            startLogger()
        Catch ex As Exception
            _CurrentlyLogging = LoggerStatusEnum.Stopped
            endFTDIPort()
            closeLogger()
            RaiseEvent messageEvent(ex.Message)
            Exit Sub
        End Try

        _CurrentlyLogging = LoggerStatusEnum.Running

        While Not _stopThreadCMD
            rwlResults.EnterWriteLock()
            timenow = DateTime.Now.Subtract(initialTime)
            _results(0) = CSng(Math.Round(timenow.TotalSeconds, TIME_ROUNDING))
            For i As Integer = 0 To _requestList.Count - 1
                If _stopThreadCMD Then
                    Exit For
                End If
                If Not _DEBUG Then
                    ' requestID is hex text, so "1A" is sent as the byte 26.
                    output = sendbyte(CByte(Val("&h" & requestAt(i).requestID)))
                Else
                    ' Debug replies: "TPS" is fixed at 40 and other requests get a random byte
                    ' from 0 to 254, with a 10 ms pause.
                    If requestAt(i).requestDisc = "TPS" Then
                        output = 40
                    Else
                        output = CByte(orand.Next(0, 255))
                    End If
                    Sleep(10)
                End If
                ' Every "x" in the formula becomes the reply byte, e.g. "x*0.5" with reply 40
                ' becomes "40*0.5".
                replaceString = requestAt(i).evalFunction
                replaceString = replaceString.Replace("x", output.ToString)
                ' Each "&h" with two hex digits after it is replaced by the byte at that index of
                ' FT_In_Buffer, e.g. "&h1A" becomes FT_In_Buffer(26); a token must be exactly four
                ' characters long.
                pos = replaceString.IndexOf("&h")
                While pos <> -1
                    tempValue = D2XX_Unit_NET.FT_In_Buffer(CInt(Val(replaceString.Substring(pos, 4))))
                    replaceString = replaceString.Substring(0, pos) + tempValue.ToString + replaceString.Substring(pos + 4)
                    pos = replaceString.IndexOf("&h")
                End While
                Try
                    _results(i + 1) = CSng(Math.Round(calc.evaluate(replaceString), requestAt(i).rounding))
                Catch ex As Exception
                    ' If the formula cannot be evaluated, the raw reply byte is stored instead.
                    _results(i + 1) = CSng(output)
                End Try
            Next
            rwlResults.ExitWriteLock()
            ' This skips logging a pass that a stop or a failed read left incomplete.
            If _stopThreadCMD Then Exit While
            If _saveToDisk Then
                addRequestsToSBBuffer()
                If outpBuffer.Length > SB_MAX_CAPACITY Then
                    While (Not arLogger Is Nothing) AndAlso (Not arLogger.IsCompleted)
                        Sleep(5)
                    End While
                    beginWrite(outpBuffer.ToString)
                    outpBuffer = New System.Text.StringBuilder
                End If
            End If
            ' RAM requests are serviced between passes, as in StartLoggingDMA.
            If _specialRequest = SpecialRequestEnum.ReadRam Then
                readRamDMA()
                RaiseEvent resultsReadEvent(RWBuffer, _tempData)
                _specialRequest = SpecialRequestEnum.None
            ElseIf _specialRequest = SpecialRequestEnum.WriteRam Then
                writeRamDMA()
                RaiseEvent messageEvent("Ram Written Succesfully")
                _specialRequest = SpecialRequestEnum.None
            End If
        End While
        _CurrentlyLogging = LoggerStatusEnum.Stopped
        endFTDIPort()
        ' sendbyte's failure path has already closed the logger and set outpBuffer to Nothing,
        ' which is why the buffer is checked here.
        If Not outpBuffer Is Nothing Then outpBuffer.AppendLine()
        closeLogger()


    End Sub

    ''' <summary>
    ''' Stores the session settings and sizes _results to one time slot plus one slot per request;
    ''' it has to run again if the request list changes. Clearing the stop flag here lets a stopped
    ''' logger start again.
    ''' </summary>
    Public Sub intialValues(ByVal alRequestList As ArrayList, ByVal strLoggingDirectory As String, ByVal baudrate As Integer, ByVal strMutTableAddress As String, ByVal intMaxRequestID As Integer, ByVal mutSleep As Integer, ByVal boolSaveToDisk As Boolean, ByVal deviceID As Byte)
        _requestList = alRequestList
        _loggingDirectory = strLoggingDirectory
        _baudRate = baudrate
        _mutTableAddress = strMutTableAddress
        _maxRequestID = intMaxRequestID
        rwlResults.EnterWriteLock()
        ReDim _results(_requestList.Count)
        rwlResults.ExitWriteLock()
        _mutSleep = mutSleep
        _saveToDisk = boolSaveToDisk
        _CurrentlyLogging = LoggerStatusEnum.Stopped
        _stopThreadCMD = False
        _settingInitialized = True

        If deviceID < 0 Then
            _deviceID = 0
        Else
            _deviceID = deviceID
        End If


    End Sub

    ''' <summary>
    ''' Returns the LoggerStatusEnum value as a byte.
    ''' </summary>
    Public Function loggerStatus() As Byte
        Return _CurrentlyLogging
    End Function

    ''' <summary>
    ''' Only raises the flag; the running loop notices it, then closes the port and the file itself.
    ''' </summary>
    Public Sub stopThreadPlease()
        _stopThreadCMD = True
    End Sub


    Public ReadOnly Property RWBuffer() As Byte()
        Get
            rwlRWBuffer.EnterReadLock()
            Dim outBuf As Byte() = CType(_RWbuffer.Clone, Byte())
            rwlRWBuffer.ExitReadLock()
            Return outBuf
        End Get
    End Property

    Public ReadOnly Property results() As Single()
        Get
            rwlResults.EnterReadLock()
            Dim outBuf As Single() = CType(_results.Clone, Single())
            rwlResults.ExitReadLock()
            Return outBuf
        End Get
    End Property

    ''' <summary>
    ''' The list must hold Requests objects, or the cast throws.
    ''' </summary>
    Private Function requestAt(ByVal index As Integer) As Requests
        Return CType(_requestList.Item(index), Requests)
    End Function

    ''' <summary>
    ''' The CSV file name is year-month-day-hhmmss from the local clock, and Right("00" &amp; 3, 2)
    ''' gives "03" so each part keeps two digits. The header has "LogEntrySeconds," and then
    ''' "desc(unit)," for each request logged to disk, in list order, matching the rows that
    ''' addRequestsToSBBuffer writes. initialTime is set last, so time zero is when the header is
    ''' ready.
    ''' </summary>
    Private Sub startLogger()
        Dim strLocation As String
        strLocation = _loggingDirectory _
                        & "\" _
                        & DateTime.Now.Year _
                        & "-" _
                        & Right("00" & DateTime.Now.Month, 2) _
                        & "-" _
                        & Right("00" & DateTime.Now.Day, 2) _
                        & "-" _
                        & Right("00" & DateTime.Now.Hour, 2) _
                        & Right("00" & DateTime.Now.Minute, 2) _
                        & Right("00" & DateTime.Now.Second, 2) _
                        & ".csv"

        Logger = New StreamWriter(strLocation)
        outpBuffer = New Text.StringBuilder
        outpBuffer.Capacity = SB_MAX_CAPACITY
        outpBuffer.Append("LogEntrySeconds,")
        Dim req As Requests
        For i As Integer = 0 To _requestList.Count - 1
            req = requestAt(i)
            If req.isLoggedToDisk Then
                outpBuffer.Append(req.requestDisc)
                outpBuffer.Append("(")
                outpBuffer.Append(req.unit)
                outpBuffer.Append("),")
            End If
        Next
        outpBuffer.AppendLine()
        initialTime = DateTime.Now
    End Sub

    ''' <summary>
    ''' This can also be called when the file was never created. In every case outpBuffer ends as
    ''' Nothing and the status as Stopped.
    ''' </summary>
    Private Sub closeLogger()
        If Not (Logger Is Nothing) Then
            ' A background write still running finishes first, and then whatever is still
            ' buffered is written before the file closes.
            While (Not arLogger Is Nothing) AndAlso (Not arLogger.IsCompleted)
                Sleep(5)
            End While
            If (Not outpBuffer Is Nothing) Then Logger.Write(outpBuffer.ToString)
            Logger.Close()
        End If
        outpBuffer = Nothing
        _CurrentlyLogging = LoggerStatusEnum.Stopped
    End Sub

    ''' <summary>
    ''' Builds one row: the rounded time, then each request logged to disk rounded to its own
    ''' places, in header order, each followed by a comma.
    ''' </summary>
    Private Sub addRequestsToSBBuffer()
        outpBuffer.Append((Math.Round(_results(0), TIME_ROUNDING).ToString))
        outpBuffer.Append(",")
        rwlResults.EnterReadLock()
        For i As Integer = 0 To _requestList.Count - 1
            If requestAt(i).isLoggedToDisk Then
                outpBuffer.Append((Math.Round(_results(i + 1), requestAt(i).rounding)))
                outpBuffer.Append(",")
            End If
        Next
        rwlResults.ExitReadLock()
        outpBuffer.AppendLine()
    End Sub

    Private Sub beginWrite(ByVal output As String)
        ' BeginInvoke returns at once; the write runs on a pool thread while the loop keeps
        ' polling.
        delegLogger = New InvokeWrite(AddressOf flushToLogger)
        arLogger = delegLogger.BeginInvoke(output, Nothing, Nothing)
    End Sub

    Private Sub flushToLogger(ByVal output As String)
        Logger.Write(output)
    End Sub

    Private Sub openFTDIPort()
        ' Only this open and the final queue check are tested; the steps in between set the 500 ms
        ' read and write timeouts, the latency timer and the baud rate.
        FT_Status = FT_OpenByIndex(_deviceID, FT_Handle)

        If FT_Status <> FT_OK Then
            Throw New Exception("Unable To Open Port")
        End If

        FT_Status = FT_ResetDevice(FT_Handle)
        FT_Status = FT_Purge(FT_Handle, FT_PURGE_RX Or FT_PURGE_TX)
        FT_Status = FT_SetTimeouts(FT_Handle, 500, 500)
        FT_Status = FT_SetLatencyTimer(FT_Handle, 1)
        FT_Status = FT_SetBaudRate(FT_Handle, _baudRate)

        'Now Do the Reset of the Break and wait for 2 seconds
        FT_Status = FT_SetBreakOn(FT_Handle)
        ' The break is held for 1800 ms and then released, followed by a 400 ms wait before the
        ' receive queue is checked.
        Sleep(1800)
        FT_Status = FT_SetBreakOff(FT_Handle)
        Sleep(400)
        ' Whatever the device sent after the break is read and discarded; an empty queue means the
        ' wake-up failed, and the port is closed before the throw.
        FT_Status = FT_GetQueueStatus(FT_Handle, FT_RxQ_Bytes)
        Read_Data_Bytes(FT_RxQ_Bytes)

        If FT_Status <> FT_OK Or FT_RxQ_Bytes < 1 Then
            endFTDIPort()
            Throw New Exception("Init failed")
        End If
        ' When not saving to disk, the status becomes Running here; offlineWrite sets it back to
        ' Stopped after closing the port.
        If Not _saveToDisk Then _CurrentlyLogging = LoggerStatusEnum.Running
    End Sub

    Private Sub sendDMARequests()
        ' The one-byte command is sent and one byte is read back, then the link rests for
        ' _mutSleep ms before the address.
        FT_Out_Buffer(0) = 224
        Write_Data_Bytes(1)
        Read_Data_Bytes(1)
        Sleep(_mutSleep)
        FT_Out_Buffer(0) = CByte(Val("&H" & _mutTableAddress.Substring(0, 2)))
        FT_Out_Buffer(1) = CByte(Val("&H" & _mutTableAddress.Substring(2, 2)))
        FT_Out_Buffer(2) = CByte(Val("&H" & _mutTableAddress.Substring(4, 2)))
        FT_Out_Buffer(3) = CByte(Val("&H" & _mutTableAddress.Substring(6, 2)))
        'Setting the High
        FT_Out_Buffer(4) = 0
        ' Length goes out high byte then low byte; with _maxRequestID 40, the bytes 0 and 41
        ' request table offsets 0 to 40.
        FT_Out_Buffer(5) = CByte(_maxRequestID + 1)
        Write_Data_Bytes(6)
        '.. Get the Bytes Echoed..
        Read_Data_Bytes(6)
        Dim count As Integer
        ' The table lands at FT_In_Buffer(0), so table offset n is FT_In_Buffer(n), which
        ' evaluateRequestsToResults relies on.
        FT_Status = FT_Read_Bytes(FT_Handle, FT_In_Buffer(0), _maxRequestID + 1, count)
        If FT_Status <> FT_OK Or count <> (_maxRequestID + 1) Then
            _stopThreadCMD = True
            RaiseEvent messageEvent("Request Read Error")
        End If
    End Sub

    Private Sub readRamDMA()
        ' The same framing as a table read, with the length taken from _RWbuffer, e.g. 300 bytes
        ' is sent as 1 and 44. The write lock makes RWBuffer readers wait until the copy is
        ' complete.
        FT_Out_Buffer(0) = 225
        Write_Data_Bytes(1)
        Read_Data_Bytes(1)
        Sleep(_mutSleep)
        rwlRWBuffer.EnterWriteLock()
        FT_Out_Buffer(0) = CByte(Val("&H" & _ramAddress.Substring(0, 2)))
        FT_Out_Buffer(1) = CByte(Val("&H" & _ramAddress.Substring(2, 2)))
        FT_Out_Buffer(2) = CByte(Val("&H" & _ramAddress.Substring(4, 2)))
        FT_Out_Buffer(3) = CByte(Val("&H" & _ramAddress.Substring(6, 2)))
        FT_Out_Buffer(4) = CByte(_RWbuffer.Count \ 256)
        FT_Out_Buffer(5) = CByte(_RWbuffer.Count Mod 256)
        Write_Data_Bytes(6)
        Read_Data_Bytes(6)
        ' After the six header bytes are read back, the data arrives at the start of FT_In_Buffer
        ' and is copied out.
        Read_Data_Bytes(_RWbuffer.Count)
        For i As Integer = 0 To _RWbuffer.Count - 1
            _RWbuffer(i) = FT_In_Buffer(i)
        Next
        rwlRWBuffer.ExitWriteLock()
    End Sub

    Private Sub writeRamDMA()
        ' Writes over 1500 bytes get 5000 ms timeouts, and the 500 ms set in openFTDIPort is
        ' restored at the end.
        If _RWbuffer.Count > 1500 Then FT_Status = FT_SetTimeouts(FT_Handle, 5000, 5000)
        FT_Out_Buffer(0) = 226
        Write_Data_Bytes(1)
        Read_Data_Bytes(1)
        Sleep(_mutSleep)
        rwlRWBuffer.EnterReadLock()
        FT_Out_Buffer(0) = CByte(Val("&H" & _ramAddress.Substring(0, 2)))
        FT_Out_Buffer(1) = CByte(Val("&H" & _ramAddress.Substring(2, 2)))
        FT_Out_Buffer(2) = CByte(Val("&H" & _ramAddress.Substring(4, 2)))
        FT_Out_Buffer(3) = CByte(Val("&H" & _ramAddress.Substring(6, 2)))
        FT_Out_Buffer(4) = CByte(_RWbuffer.Count \ 256)
        FT_Out_Buffer(5) = CByte(_RWbuffer.Count Mod 256)
        Write_Data_Bytes(6)
        For i As Integer = 0 To _RWbuffer.Count - 1
            FT_Out_Buffer(i) = _RWbuffer(i)
        Next
        Write_Data_Bytes(_RWbuffer.Count)
        ' The read covers the six header bytes and the data, count + 6 bytes in all.
        Read_Data_Bytes(_RWbuffer.Count + 6)
        rwlRWBuffer.ExitReadLock()
        If _RWbuffer.Count > 1500 Then FT_Status = FT_SetTimeouts(FT_Handle, 500, 500)
    End Sub

    Private Function sendbyte(ByVal request As Byte) As Byte
        ' Returns 0 without using the port unless the status is Running. Two bytes are read back
        ' and the second is returned.
        If _CurrentlyLogging = LoggerStatusEnum.Running Then
            FT_Out_Buffer(0) = request
            Call Write_Data_Bytes(1)
            Call Read_Data_Bytes(2)
            If FT_Status <> FT_OK Then
                endFTDIPort()
                _CurrentlyLogging = LoggerStatusEnum.Stopped
                closeLogger()
                ' The logging loop ends after this pass; port and log file are already closed.
                _stopThreadCMD = True
                Return 0
            End If
            Return FT_In_Buffer(1)
        Else
            Return 0
        End If
    End Function

    Sub endFTDIPort()
        Close_USB_Device()
    End Sub

    'Reading can be asynchronous
    Sub readFromRam(ByVal ramAddress As String, ByVal size As Integer, Optional ByVal tempData As Integer = 0)
        ' Only queues the job and returns; the bytes arrive later through resultsReadEvent.
        ' ramAddress is eight hex digits, and size bytes are read.
        If _CurrentlyLogging <> LoggerStatusEnum.Running Then
            RaiseEvent messageEvent("Logger Not Running")
            Exit Sub
        End If
        ' Waits until the loop has finished any earlier job, since there is a single slot.
        While _specialRequest <> SpecialRequestEnum.None
            Sleep(5)
        End While
        rwlRWBuffer.EnterWriteLock()
        ReDim _RWbuffer(size - 1)
        _ramAddress = ramAddress
        _tempData = tempData
        _specialRequest = SpecialRequestEnum.ReadRam
        rwlRWBuffer.ExitWriteLock()
    End Sub

    Sub writeToRam(ByVal ramAddress As String, ByRef data() As Byte)
        If _CurrentlyLogging <> LoggerStatusEnum.Running Then
            RaiseEvent messageEvent("Logger Not Running")
            Exit Sub
        End If
        While _specialRequest <> SpecialRequestEnum.None
            Sleep(5)
        End While
        rwlRWBuffer.EnterWriteLock()
        ' The data is cloned, so the caller may reuse its array; completion is reported through
        ' messageEvent.
        _RWbuffer = CType(data.Clone, Byte())
        _ramAddress = ramAddress
        _specialRequest = SpecialRequestEnum.WriteRam
        rwlRWBuffer.ExitWriteLock()
    End Sub

    Sub offlineWrite(ByVal ramAddress As String, ByRef data() As Byte)

        If Not _settingInitialized Then
            RaiseEvent messageEvent("Cannot Write, Settings Not Initialised")
            Exit Sub
        End If
        ' Only works while nothing else owns the port: the write runs on the calling thread, and
        ' the port is closed in Finally even if the write throws.
        If _CurrentlyLogging = LoggerStatusEnum.Stopped Then
            openFTDIPort()
            _RWbuffer = CType(data.Clone, Byte())
            _ramAddress = ramAddress
            Try
                writeRamDMA()
            Finally
                endFTDIPort()
                ' openFTDIPort marked the link as running; with the port closed it is stopped again.
                _CurrentlyLogging = LoggerStatusEnum.Stopped
            End Try
            RaiseEvent messageEvent("Ram Written to")
        Else
            RaiseEvent messageEvent("Stop Logger First")
        End If
    End Sub

    Private Sub evaluateRequestsToResults()

        Dim replaceString As String
        Dim pos As Integer
        Dim tempValue As Byte
        Dim output As Byte
        Dim count As Integer = 0
        rwlResults.EnterWriteLock()

        ' The same formula handling as StartLoggingMUT, but each request's byte comes from the
        ' table already read, e.g. requestID "1A" reads FT_In_Buffer(26). The raw byte is stored
        ' when evaluation throws.
        While count <= _requestList.Count - 1
            replaceString = requestAt(count).evalFunction
            output = D2XX_Unit_NET.FT_In_Buffer(CInt(Val("&h" & requestAt(count).requestID)))
            replaceString = replaceString.Replace("x", output.ToString)
            pos = replaceString.IndexOf("&h")
            While pos <> -1
                tempValue = D2XX_Unit_NET.FT_In_Buffer(CInt(Val(replaceString.Substring(pos, 4))))
                replaceString = replaceString.Substring(0, pos) + tempValue.ToString + replaceString.Substring(pos + 4)
                pos = replaceString.IndexOf("&h")
            End While
            Try
                _results(count + 1) = CSng(Math.Round(calc.evaluate(replaceString), requestAt(count).rounding))
            Catch ex As Exception
                _results(count + 1) = CSng(output)
            End Try
            count += 1
        End While

        rwlResults.ExitWriteLock()

    End Sub

End Class
