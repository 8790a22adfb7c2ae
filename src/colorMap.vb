''' <summary>
''' Stores a palette of 255 RGB colours packed three bytes per entry in one byte array, all black at
''' start. Callers can set or read an entry by index and save or load the raw bytes.
''' </summary>
Public Class colorMap
    Const MAX_SIZE = 255
    ''' <summary>
    ''' An upper bound of 780 gives 781 bytes, and entries use bytes 0 to 764; entry 2, for example,
    ''' sits at bytes 6, 7 and 8.
    ''' </summary>
    Private _colourList((MAX_SIZE * 3) + 15) As Byte
    


    Sub New()

        For i = 0 To MAX_SIZE - 1
            _colourList(i * 3) = System.Drawing.Color.Black.R
            _colourList((i * 3) + 1) = System.Drawing.Color.Black.G
            _colourList((i * 3) + 2) = System.Drawing.Color.Black.B
        Next

    End Sub

    Public Property colourMap() As Byte()
        Get
            Return _colourList
        End Get
        Set(ByVal value() As Byte)
            _colourList = value
        End Set
    End Property


    Public Sub assignColour(ByVal idx As Integer, ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer)
        ' Indices outside 0 to 254 are ignored, and the Integer values are narrowed to Byte when
        ' stored.
        If idx >= 0 And idx < MAX_SIZE Then
            _colourList(idx * 3) = red
            _colourList((idx * 3) + 1) = green
            _colourList((idx * 3) + 2) = blue
        End If
    End Sub

    Public Function colourAt(ByVal index As Integer) As System.Drawing.Color
        If index >= 0 And index < MAX_SIZE Then

            Dim red As Byte = _colourList(index * 3)
            Dim green As Byte = _colourList((index * 3) + 1)
            Dim blue As Byte = _colourList((index * 3) + 2)
            Return Drawing.Color.FromArgb(red, green, blue)
        Else
            ' An index out of range gives White instead of an exception.
            Return Drawing.Color.White
        End If
    End Function

    Public Sub SaveToDisk(ByVal filename As String)


        Try
            Dim file As New System.IO.FileStream(filename, IO.FileMode.CreateNew, IO.FileAccess.Write)


            ' Writes 767 bytes, the 765 palette bytes plus two. CreateNew raises an error if the
            ' file exists, and that error is shown in a message box.
            file.Write(_colourList, 0, (MAX_SIZE * 3) + 2)
            file.Close()
        Catch ex As Exception
            MsgBox("exception " + ex.Message)
        End Try
    End Sub

    Public Sub readFromDisk(ByVal filename As String)
        Dim file As New System.IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read)
        For i = 0 To file.Length - 1
            ' Reads at most 767 bytes, and a shorter file leaves the later bytes unchanged.
            If i > (MAX_SIZE * 3) + 2 Then
                Exit For
            End If
            _colourList(i) = file.ReadByte
        Next

        file.Close()
    End Sub


End Class
