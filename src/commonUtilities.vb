Imports System.IO

Module CommonUtilities
    ''' <summary>
    ''' Reads the whole file, passes its text through basicEncriptionKeys.decript, and returns True
    ''' only when the result equals the given email exactly, compared case-sensitively. A missing
    ''' file or one that cannot be opened gives False rather than an exception.
    ''' </summary>
    Public Function UTIL_CheckValidLicenseKey(ByVal email As String, _
                                       ByVal fileName As String) As Boolean
        If File.Exists(fileName) Then
            Dim tempEncriptionKey As New basicEncriptionKeys
            Dim temp As String

            Dim sr As StreamReader  'Data stream to read the file
            Try
                sr = File.OpenText(fileName)
            Catch ex As Exception
                Return False
            End Try
            temp = sr.ReadToEnd()
            sr.Close()

            ' The file holds the encoded form of the email, so the comparison below only matches
            ' after decoding.
            temp = tempEncriptionKey.decript(temp)

            If String.Compare(temp, email) = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            'file does not exist - return false
            Return False
        End If
    End Function
    ''' <summary>
    ''' Prefixing "&amp;H" makes CLng parse the text as hexadecimal, so "1F" becomes 31 and returns
    ''' True. Any conversion failure, such as a non-hex character or a value too large for a Long,
    ''' is caught and returns False.
    ''' </summary>
    Public Function UTIL_IsHex(ByVal str As String) As Boolean
        Try
            Dim num As Long = CLng("&H" & str)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds the next name in a numbered series by splitting on the delimiter. With "-", "map-3"
    ''' becomes "map-4", and "map" becomes "map-1". A last part that is not a number below 256 gets
    ''' "-1" appended, so "map-256" becomes "map-256-1". With boolWithFullPath, only the bare name
    ''' is changed, and the folder and extension are put back around it.
    ''' </summary>
    Public Function UTIL_incrementFilename(ByVal originalFileName As String, _
                                    ByVal boolWithFullPath As Boolean, _
                                    ByVal delimiter As String) As String
        Dim returnStr As String = ""
        Dim suffix As String = ""
        Dim fileName As String = ""
        Dim y As Integer
        If boolWithFullPath = False Then
            fileName = originalFileName
        Else
            fileName = Path.GetFileNameWithoutExtension(originalFileName)
        End If

        ' CChar keeps only the first character of delimiter for the split, while the joins below
        ' use the whole string.
        Dim split As String() = fileName.Split(CChar(delimiter))
        suffix = split(split.Count - 1)

        ' Rejoins every part except the last, each with a leading delimiter. For "a-b-7",
        ' returnStr becomes "-a-b".
        For y = 0 To split.Count - 2
            returnStr = returnStr & delimiter & split(y)
        Next

        ' `And` does not short-circuit, so Val also runs on non-numeric text. That is harmless,
        ' because Val simply returns 0 for such text.
        If IsNumeric(suffix) And Val(suffix) < 256 Then
            suffix = CStr(Val(suffix) + 1)
            returnStr = returnStr & delimiter & suffix
        Else
            returnStr = returnStr & delimiter & split(split.Count - 1) & delimiter & "1"
        End If

        ' Every branch above starts returnStr with a delimiter, so it is never empty here. The
        ' extra leading delimiter is dropped.
        If returnStr.Substring(0, 1) = delimiter Then
            returnStr = returnStr.Substring(1)
        End If

        If boolWithFullPath = True Then
            ' For example, "C:\maps\car-1.bin" becomes "C:\maps\car-2.bin".
            returnStr = Path.GetDirectoryName(originalFileName) & "\" & returnStr & Path.GetExtension(originalFileName)
        End If

        Return returnStr
    End Function
    ''' <summary>
    ''' Overlays updatedData onto a copy of the file's bytes, starting at startLocationOfset. It
    ''' then writes the result to a new numbered file beside the original, leaving the original
    ''' untouched. The ByRef path is replaced with the new file name, so the next save numbers from
    ''' there. Nothing happens if the file does not exist.
    ''' </summary>
    Public Sub UTIL_saveUpdatedEcuFile(ByRef ecuHexFileLocation As String, _
                                ByVal startLocationOfset As Integer, _
                                ByRef updatedData() As Byte)

        If File.Exists(ecuHexFileLocation) Then
            Dim hexData() As Byte
            Dim ecuFileLengt As Integer
            Dim x As Integer, y As Integer
            'First - get FULL ecu file hex into fileHex array. 
            Dim StreamObj As New System.IO.FileStream(ecuHexFileLocation, System.IO.FileMode.Open, System.IO.FileAccess.Read)

            'Reading from the stream
            ecuFileLengt = CInt(StreamObj.Length)
            ' ReDim with an upper bound of the file length gives one extra slot. The write below
            ' emits Count - 1 bytes, which is exactly the original length.
            ReDim hexData(ecuFileLengt)
            For x = 0 To ecuFileLengt - 1
                hexData(x) = CByte(StreamObj.ReadByte())
            Next
            StreamObj.Close()

            'Now that fileHex contains all the data of the original ecu hex file, replace 
            'the appropiate data with the updated data in updatedData

            For y = 0 To updatedData.Count - 1
                ' startLocationOfset plus the length of updatedData must stay within the array, or
                ' this indexing throws.
                hexData(y + startLocationOfset) = updatedData(y)
            Next
            'time to save the file
            Dim newFileName As String = UTIL_incrementFilename(ecuHexFileLocation, True, "-")
            ' Keeps incrementing until a free name is found ("car-1", "car-2", …). This is needed
            ' because FileMode.CreateNew throws if the file already exists.
            While File.Exists(newFileName) = True
                newFileName = UTIL_incrementFilename(newFileName, True, "-")
            End While
            StreamObj = New System.IO.FileStream(newFileName, System.IO.FileMode.CreateNew, System.IO.FileAccess.Write)

            StreamObj.Write(hexData, 0, hexData.Count - 1)
            StreamObj.Close()
            ecuHexFileLocation = newFileName
        End If
    End Sub
    ''' <summary>
    ''' Chooses, on each axis of the table, the breakpoint index nearest to the load and rpm values.
    ''' It assumes the breakpoints ascend. For rpm breakpoints 1000/2000/3000, an rpm of 1600 passes
    ''' the midpoint of 1500 and gets index 1, and 1400 gets index 0. Values below the first
    ''' breakpoint get index 0, and a value exactly on a midpoint takes the lower index.
    ''' </summary>
    Public Sub UTIL_findKnockPlotIndexes(ByVal load As Single, _
                                ByVal rpm As Single, _
                                ByRef table As Tables, _
                                ByRef kcLoadIndex As Integer, _
                                ByRef kcRPMIndex As Integer)
        Dim x As Integer, curr As Integer, prev As Integer
        ' A value at or above the last breakpoint keeps the last index.
        kcLoadIndex = table.totalXElement - 1
        kcRPMIndex = table.totalYElement - 1
        'Find current load index
        For x = 0 To table.totalXElement - 1
            ' CInt rounds each breakpoint to a whole number before comparing. The first breakpoint
            ' greater than the input ends the search.
            curr = CInt(table.xElementAt(x))
            If curr - load > 0 Then
                'stop here
                If x = 0 Then
                    kcLoadIndex = 0
                Else
                    prev = CInt(table.xElementAt(x - 1))
                    If load > (curr + prev) / 2 Then
                        kcLoadIndex = x
                    Else
                        kcLoadIndex = x - 1
                    End If
                End If
                Exit For
            End If
        Next
        'Find current rpm index
        For x = 0 To table.totalYElement - 1
            curr = CInt(table.yElementAt(x))
            If curr - rpm > 0 Then
                'stop here
                If x = 0 Then
                    kcRPMIndex = 0
                Else
                    prev = CInt(table.yElementAt(x - 1))
                    If rpm > (curr + prev) / 2 Then
                        kcRPMIndex = x
                    Else
                        kcRPMIndex = x - 1
                    End If
                End If
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Smooths destinationTable in place. Each cell becomes a weighted average of itself and its
    ''' neighbours, rounded to `rounding` decimals. Each changed cell in destinationDGV is coloured
    ''' green if the result is below originalTable, red if it is above, or white if equal, and its
    ''' tooltip shows the difference. The top row, left column and all four corners are never
    ''' changed.
    ''' </summary>
    Public Sub UTIL_autoSmooth(ByVal rounding As Byte, _
                               ByRef originalTable As DataTable, _
                               ByRef destinationTable As DataTable, _
                               ByRef destinationDGV As DataGridView)
        Dim z As Single, tl As Single, bl As Single, br As Single, tr As Single, x As Single, l As Single, t As Single, b As Single, r As Single
        Dim i As Integer, j As Integer
        ' Any DBNull cell, or any exception while reading the table, abandons the whole smoothing
        ' before anything is modified.
        Try
            For i = 0 To destinationTable.Columns.Count - 1
                For j = 0 To destinationTable.Rows.Count - 1
                    If IsDBNull(destinationTable.Rows.Item(j).Item(i)) = True Then
                        Exit Sub
                    End If
                Next
            Next
        Catch ex As Exception
            Exit Sub
            'form has not loaded correctly yet
        End Try
        'Other cells
        For i = 1 To destinationTable.Columns.Count - 2
            For j = 1 To destinationTable.Rows.Count - 2
                tl = CType(destinationTable.Rows(j - 1).Item(i - 1), Single)
                t = CType(destinationTable.Rows(j - 1).Item(i), Single)
                l = CType(destinationTable.Rows(j).Item(i - 1), Single)
                x = CType(destinationTable.Rows(j).Item(i), Single)
                r = CType(destinationTable.Rows(j).Item(i + 1), Single)
                tr = CType(destinationTable.Rows(j - 1).Item(i + 1), Single)
                bl = CType(destinationTable.Rows(j + 1).Item(i - 1), Single)
                b = CType(destinationTable.Rows(j + 1).Item(i), Single)
                br = CType(destinationTable.Rows(j + 1).Item(i + 1), Single)
                ' The centre counts three times and the eight neighbours once each, so the divisor
                ' is 11. For example, a centre of 10 with every neighbour at 12 gives (30 + 96) /
                ' 11 = 11.4545, which rounds to 11.5 with rounding = 1.
                z = (x + x + tl + t + tr + l + x + r + bl + b + br) / 11.0!
                If Math.Round(z, rounding) < originalTable.Rows(j).Item(i) Then
                    'log lower than original
                    destinationDGV.Item(i, j).Style.BackColor = Color.Green
                    destinationDGV.Item(i, j).ToolTipText = CStr(Math.Round(z, rounding) - originalTable.Rows(j).Item(i))
                ElseIf Math.Round(z, rounding) > originalTable.Rows(j).Item(i) Then
                    'log higher than original
                    destinationDGV.Item(i, j).Style.BackColor = Color.Red
                    destinationDGV.Item(i, j).ToolTipText = CStr(Math.Round(z, rounding) - originalTable.Rows(j).Item(i))
                Else
                    destinationDGV.Item(i, j).Style.BackColor = Color.FromArgb(255, 255, 255)
                    destinationDGV.Item(i, j).ToolTipText = ""
                End If
                destinationTable.Rows(j).Item(i) = Math.Round(z, rounding)
            Next
        Next
        ' After the interior loops, j is left at Rows.Count - 1, so this pass writes to the last
        ' row. It averages the centre three times with the five neighbours above and beside it,
        ' dividing by 8.
        For i = 1 To destinationTable.Columns.Count - 2
            'Bottom
            tl = CType(destinationTable.Rows.Item(destinationTable.Rows.Count - 2).Item(i - 1), Single)
            t = CType(destinationTable.Rows.Item(destinationTable.Rows.Count - 2).Item(i), Single)
            tr = CType(destinationTable.Rows.Item(destinationTable.Rows.Count - 2).Item(i + 1), Single)
            l = CType(destinationTable.Rows.Item(destinationTable.Rows.Count - 1).Item(i - 1), Single)
            x = CType(destinationTable.Rows.Item(destinationTable.Rows.Count - 1).Item(i), Single)
            r = CType(destinationTable.Rows.Item(destinationTable.Rows.Count - 1).Item(i + 1), Single)
            z = (x + x + tl + t + tr + l + x + r) / 8.0!
            If Math.Round(z, rounding) < originalTable.Rows(j).Item(i) Then
                'log lower than original
                destinationDGV.Item(i, j).Style.BackColor = Color.Green
                destinationDGV.Item(i, j).ToolTipText = CStr(Math.Round(z, rounding) - originalTable.Rows(j).Item(i))
            ElseIf Math.Round(z, rounding) > originalTable.Rows(j).Item(i) Then
                'log higher than original
                destinationDGV.Item(i, j).Style.BackColor = Color.Red
                destinationDGV.Item(i, j).ToolTipText = CStr(Math.Round(z, rounding) - originalTable.Rows(j).Item(i))
            Else
                destinationDGV.Item(i, j).Style.BackColor = Color.FromArgb(255, 255, 255)
                destinationDGV.Item(i, j).ToolTipText = ""
            End If
            destinationTable.Rows(j).Item(i) = Math.Round(z, rounding)
        Next
        'Right
        For j = 1 To destinationTable.Rows.Count - 2
            ' Here i is left at Columns.Count - 1 by the loop above, so this pass handles the last
            ' column. It uses the three-times centre plus the five neighbours to the left, above
            ' and below, divided by 8.
            tl = CType(destinationTable.Rows.Item(j - 1).Item(i - 1), Single)
            t = CType(destinationTable.Rows.Item(j - 1).Item(i), Single)
            l = CType(destinationTable.Rows.Item(j).Item(i - 1), Single)
            x = CType(destinationTable.Rows.Item(j).Item(i), Single)
            bl = CType(destinationTable.Rows.Item(j + 1).Item(i - 1), Single)
            b = CType(destinationTable.Rows.Item(j + 1).Item(i), Single)
            z = (x + x + tl + t + l + x + bl + b) / 8.0!
            If Math.Round(z, rounding) < originalTable.Rows(j).Item(i) Then
                'log lower than original
                destinationDGV.Item(i, j).Style.BackColor = Color.Green
                destinationDGV.Item(i, j).ToolTipText = CStr(Math.Round(z, rounding) - originalTable.Rows(j).Item(i))
            ElseIf Math.Round(z, rounding) > originalTable.Rows(j).Item(i) Then
                'log higher than original
                destinationDGV.Item(i, j).Style.BackColor = Color.Red
                destinationDGV.Item(i, j).ToolTipText = CStr(Math.Round(z, rounding) - originalTable.Rows(j).Item(i))
            Else
                destinationDGV.Item(i, j).Style.BackColor = Color.FromArgb(255, 255, 255)
                destinationDGV.Item(i, j).ToolTipText = ""
            End If
            destinationTable.Rows(j).Item(i) = Math.Round(z, rounding)
        Next
    End Sub

    ''' <summary>
    ''' Refills the combo box with the serial ports currently present. It selects the port matching
    ''' portName, compared case-sensitively, or the first port if there is no match.
    ''' </summary>
    Public Sub UTIL_comPortDetect(ByRef tempCMB As ComboBox, _
                             ByRef portName As String)
        Dim names As String() = System.IO.Ports.SerialPort.GetPortNames() 'get list of com ports in Ports
        Dim temp As String
        Dim i As Integer, index As Integer = -1
        If names.Count > 0 Then
            tempCMB.Items.Clear()
            For i = 0 To names.Count - 1
                temp = names(i)
                tempCMB.Items.Add(temp)
                If String.Compare(temp, portName) = 0 Then
                    index = i
                End If
            Next
            If index = -1 Then
                tempCMB.SelectedIndex = 0
            Else
                tempCMB.SelectedIndex = index
            End If
        Else
            ' When no ports are found, the list is not cleared. The saved name is added so the
            ' previous choice stays visible.
            If portName <> "" Then
                tempCMB.Items.Add(portName)
                tempCMB.SelectedIndex = 0
            End If
        End If
    End Sub

End Module
