''' <summary>
''' Keeps a list position and the lowercase name expected there for each of eight requests and three
''' tables, so other code can reach an entry by index and notice when the definition lists have
''' changed. workoutRequestTableIndexes finds positions by matching fixed names. checkAllOK then
''' fills any empty names from those positions and checks every index, setting mismatched ones to
''' -1. removedIndexUpdate keeps request positions in step when a request is deleted. All state
''' lives in the private fields, so the order of calls matters: find, then check, then adjust on
''' removal.
''' </summary>
Public Class TableCommonIndexes

    ''' <summary>
    ''' -1 means no table is linked. Once the paired name string is filled, checkAllTablesOK
    ''' compares the entry at this index against it, so the index alone is not trusted.
    ''' </summary>
    Dim _IgnTableIndex As Integer = -1
    Dim _IgnTableStr As String = ""
    Public Property IgnTableString() As String
        Get
            Return _IgnTableStr
        End Get
        Set(ByVal value As String)
            _IgnTableStr = value
        End Set
    End Property
    ''' <summary>
    ''' The setter only moves the position and leaves a stored name in place. If the new position
    ''' holds a different table, the next checkAllOK resets this to -1 unless the string is cleared
    ''' first so it is re-read from the new position.
    ''' </summary>
    Public Property IgnTableIndex() As Integer
        Get
            Return _IgnTableIndex
        End Get
        Set(ByVal value As Integer)
            _IgnTableIndex = value
        End Set
    End Property

    Dim _FuelTableIndex As Integer = -1
    Dim _FuelTableStr As String = ""
    Public Property FuelTableString() As String
        Get
            Return _FuelTableStr
        End Get
        Set(ByVal value As String)
            _FuelTableStr = value
        End Set
    End Property
    Public Property FuelTableIndex() As Integer
        Get
            Return _FuelTableIndex
        End Get
        Set(ByVal value As Integer)
            _FuelTableIndex = value
        End Set
    End Property

    Dim _MutTableIndex As Integer = -1
    Dim _MutTableStr As String = ""
    Public Property MutTableString() As String
        Get
            Return _MutTableStr
        End Get
        Set(ByVal value As String)
            _MutTableStr = value
        End Set
    End Property
    Public Property MutTableIndex() As Integer
        Get
            Return _MutTableIndex
        End Get
        Set(ByVal value As Integer)
            _MutTableIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Found by the request description ign in workoutRequestTableIndexes. It is separate from the
    ''' table named ignition, which the Ign fields hold.
    ''' </summary>
    Dim _TimingRequestIndex As Integer = -1
    Dim _TimingRequestStr As String = ""
    Public Property TimingRequestIndex() As Integer
        Get
            Return _TimingRequestIndex
        End Get
        Set(ByVal value As Integer)
            _TimingRequestIndex = value
        End Set
    End Property
    Public Property TimingRequestString() As String
        Get
            Return _TimingRequestStr
        End Get
        Set(ByVal value As String)
            _TimingRequestStr = value
        End Set
    End Property

    Dim _TPSRequestIndex As Integer = -1
    Dim _TPSRequestStr As String = ""
    Public Property TPSRequestString() As String
        Get
            Return _TPSRequestStr
        End Get
        Set(ByVal value As String)
            _TPSRequestStr = value
        End Set
    End Property
    Public Property TPSRequestIndex() As Integer
        Get
            Return _TPSRequestIndex
        End Get
        Set(ByVal value As Integer)
            _TPSRequestIndex = value
        End Set
    End Property

    Dim _LoadRequestIndex As Integer = -1
    Dim _LoadRequestStr As String = ""

    Public Property LoadRequestString() As String
        Get
            Return _LoadRequestStr
        End Get
        Set(ByVal value As String)
            _LoadRequestStr = value
        End Set
    End Property

    Public Property LoadRequestIndex() As Integer
        Get
            Return _LoadRequestIndex
        End Get
        Set(ByVal value As Integer)
            _LoadRequestIndex = value
        End Set
    End Property

    Dim _RPMRequestIndex As Integer = -1
    Dim _RPMRequestStr As String = ""
    Public Property RPMRequestString() As String
        Get
            Return _RPMRequestStr
        End Get
        Set(ByVal value As String)
            _RPMRequestStr = value
        End Set
    End Property
    Public Property RPMRequestIndex() As Integer
        Get
            Return _RPMRequestIndex
        End Get
        Set(ByVal value As Integer)
            _RPMRequestIndex = value
        End Set
    End Property

    Dim _MAPRequestIndex As Integer = -1
    Dim _MAPRequestStr As String = ""
    Public Property MAPRequestString() As String
        Get
            Return _MAPRequestStr
        End Get
        Set(ByVal value As String)
            _MAPRequestStr = value
        End Set
    End Property
    Public Property MAPRequestIndex() As Integer
        Get
            Return _MAPRequestIndex
        End Get
        Set(ByVal value As Integer)
            _MAPRequestIndex = value
        End Set
    End Property

    Dim _KnockRequestIndex As Integer = -1
    Dim _KnockRequestStr As String = ""
    Public Property KnockRequestString() As String
        Get
            Return _KnockRequestStr
        End Get
        Set(ByVal value As String)
            _KnockRequestStr = value
        End Set
    End Property
    Public Property KnockRequestIndex() As Integer
        Get
            Return _KnockRequestIndex
        End Get
        Set(ByVal value As Integer)
            _KnockRequestIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Found by the request description wbo2.
    ''' </summary>
    Dim _WBRequestIndex As Integer = -1
    Dim _WBRequestStr As String = ""
    Public Property WBRequestString() As String
        Get
            Return _WBRequestStr
        End Get
        Set(ByVal value As String)
            _WBRequestStr = value
        End Set
    End Property
    Public Property WBRequestIndex() As Integer
        Get
            Return _WBRequestIndex
        End Get
        Set(ByVal value As Integer)
            _WBRequestIndex = value
        End Set
    End Property

    Dim _SpeedRequestIndex As Integer = -1
    Dim _SpeedRequestStr As String = ""
    Public Property SpeedRequestString() As String
        Get
            Return _SpeedRequestStr
        End Get
        Set(ByVal value As String)
            _SpeedRequestStr = value
        End Set
    End Property
    Public Property SpeedRequestIndex() As Integer
        Get
            Return _SpeedRequestIndex
        End Get
        Set(ByVal value As Integer)
            _SpeedRequestIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other indexes this starts at 0, and no method in this class looks it up, checks
    ''' it or shifts it on removal, so callers keep it correct themselves.
    ''' </summary>
    Dim _LogTimeRequestIndex As Integer = 0
    Dim _LogTimeRequestStr As String = ""

    Public Property LogTimeRequestString() As String
        Get
            Return _LogTimeRequestStr
        End Get
        Set(ByVal value As String)
            _LogTimeRequestStr = value
        End Set
    End Property

    Public Property LogTimeRequestIndex() As Integer
        Get
            Return _LogTimeRequestIndex
        End Get
        Set(ByVal value As Integer)
            _LogTimeRequestIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Has no paired name and is not set, checked or shifted by any method here, so it stays -1
    ''' unless a caller assigns it.
    ''' </summary>
    Dim _VETableIndex As Integer = -1
    Public Property VETableIndex() As Integer
        Get
            Return _VETableIndex
        End Get
        Set(ByVal value As Integer)
            _VETableIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Fills each empty name from the entry currently at its index, in lowercase, so the checks
    ''' that follow have something to compare with. A name that is already set is never overwritten,
    ''' and a slot at -1 is skipped, which leaves its name empty.
    ''' </summary>
    Private Sub reassignEmptyDiscriptions(ByRef currentEcuDefinations As EcuDefinations)

        ' Example: workoutRequestTableIndexes sets the load index to 4 and no name is stored yet,
        ' so this stores request 4's description in lowercase. A later call finds the name filled
        ' and leaves it as it is.
        If _LoadRequestStr = "" And _LoadRequestIndex >= 0 Then
            _LoadRequestStr = currentEcuDefinations.requestAt(_LoadRequestIndex).requestDisc.ToLower
        End If

        If _KnockRequestStr = "" And _KnockRequestIndex >= 0 Then
            _KnockRequestStr = currentEcuDefinations.requestAt(_KnockRequestIndex).requestDisc.ToLower
        End If

        If _MAPRequestStr = "" And _MAPRequestIndex >= 0 Then
            _MAPRequestStr = currentEcuDefinations.requestAt(_MAPRequestIndex).requestDisc.ToLower
        End If

        If _RPMRequestStr = "" And _RPMRequestIndex >= 0 Then
            _RPMRequestStr = currentEcuDefinations.requestAt(_RPMRequestIndex).requestDisc.ToLower
        End If

        If _TimingRequestStr = "" And _TimingRequestIndex >= 0 Then
            _TimingRequestStr = currentEcuDefinations.requestAt(_TimingRequestIndex).requestDisc.ToLower
        End If

        If _TPSRequestStr = "" And _TPSRequestIndex >= 0 Then
            _TPSRequestStr = currentEcuDefinations.requestAt(_TPSRequestIndex).requestDisc.ToLower
        End If

        If _WBRequestStr = "" And _WBRequestIndex >= 0 Then
            _WBRequestStr = currentEcuDefinations.requestAt(_WBRequestIndex).requestDisc.ToLower
        End If
        If _SpeedRequestStr = "" And _SpeedRequestIndex >= 0 Then
            _SpeedRequestStr = currentEcuDefinations.requestAt(_SpeedRequestIndex).requestDisc.ToLower
        End If

        ' Tables are matched by their name rather than by a request description.
        If _FuelTableStr = "" And _FuelTableIndex >= 0 Then
            _FuelTableStr = currentEcuDefinations.tableAt(_FuelTableIndex).name.ToLower
        End If

        If _IgnTableStr = "" And _IgnTableIndex >= 0 Then
            _IgnTableStr = currentEcuDefinations.tableAt(_IgnTableIndex).name.ToLower
        End If

        If _MutTableStr = "" And _MutTableIndex >= 0 Then
            _MutTableStr = currentEcuDefinations.tableAt(_MutTableIndex).name.ToLower
        End If

    End Sub

    ''' <summary>
    ''' Call after removing the request at index from the list. Positions above the removed one move
    ''' down by one. A position equal to it is cleared together with its name, so both can be filled
    ''' again later. Table indexes are not adjusted here.
    ''' </summary>
    Public Sub removedIndexUpdate(ByVal index As Integer, ByRef currentEcuDefinations As EcuDefinations)
        ' Example: with load at 5, removing 3 gives 4, removing 5 gives -1 and an empty name, and
        ' removing 7 leaves 5. A slot already at -1 matches neither test for a valid index, so it
        ' stays -1.
        If _LoadRequestIndex > index Then
            _LoadRequestIndex -= 1
        ElseIf _LoadRequestIndex = index Then
            _LoadRequestStr = ""
            _LoadRequestIndex = -1
        End If

        If _KnockRequestIndex > index Then
            _KnockRequestIndex -= 1
        ElseIf _KnockRequestIndex = index Then
            _KnockRequestIndex = -1
            _KnockRequestStr = ""
        End If

        If _MAPRequestIndex > index Then
            _MAPRequestIndex -= 1
        ElseIf _MAPRequestIndex = index Then
            _MAPRequestIndex = -1
            _MAPRequestStr = ""
        End If

        If _RPMRequestIndex > index Then
            _RPMRequestIndex -= 1
        ElseIf _RPMRequestIndex = index Then
            _RPMRequestIndex = -1
            _RPMRequestStr = ""
        End If

        If _TimingRequestIndex > index Then
            _TimingRequestIndex -= 1
        ElseIf _TimingRequestIndex = index Then
            _TimingRequestIndex = -1
            _TimingRequestStr = ""
        End If

        If _TPSRequestIndex > index Then
            _TPSRequestIndex -= 1
        ElseIf _TPSRequestIndex = index Then
            _TPSRequestIndex = -1
            _TPSRequestStr = ""
        End If

        If _WBRequestIndex > index Then
            _WBRequestIndex -= 1
        ElseIf _WBRequestIndex = index Then
            _WBRequestIndex = -1
            _WBRequestStr = ""
        End If
        If _SpeedRequestIndex > index Then
            _SpeedRequestIndex -= 1
        ElseIf _SpeedRequestIndex = index Then
            _SpeedRequestIndex = -1
            _SpeedRequestStr = ""
        End If
    End Sub

    'this checks all the request index's are still pointing to the correct requests
    Public Function checkAllRequestsOK(ByRef requestList As ArrayList) As Boolean
        ' Starts true and turns false for any request slot that is unset or whose entry no longer
        ' carries the stored name, so a true result needs all eight slots linked and matching.
        Dim result As Boolean = True

        ' An index past the end of the list, or an entry that is not a Requests, throws here. The
        ' Catch then gives false, and the slots after the failing one are neither checked nor
        ' reset.
        Try
            If _LoadRequestIndex >= 0 Then
                ' Compared without regard to case. On a mismatch only the index is reset and the
                ' name is kept, so a later workoutRequestTableIndexes can find a new position that
                ' the kept name is then checked against.
                If CType(requestList(_LoadRequestIndex), Requests).requestDisc.ToLower <> _LoadRequestStr.ToLower Then
                    _LoadRequestIndex = -1
                    result = False
                End If
            Else
                ' An unset slot also fails the check, but nothing is changed for it.
                result = False
            End If

            If _KnockRequestIndex >= 0 Then
                If CType(requestList(_KnockRequestIndex), Requests).requestDisc.ToLower <> _KnockRequestStr.ToLower Then
                    _KnockRequestIndex = -1
                    result = False
                End If
            Else
                result = False
            End If

            If _MAPRequestIndex >= 0 Then
                If CType(requestList(_MAPRequestIndex), Requests).requestDisc.ToLower <> _MAPRequestStr.ToLower Then
                    _MAPRequestIndex = -1
                    result = False
                End If
            Else
                result = False
            End If

            If _RPMRequestIndex >= 0 Then
                If CType(requestList(_RPMRequestIndex), Requests).requestDisc.ToLower <> _RPMRequestStr.ToLower Then
                    _RPMRequestIndex = -1
                    result = False
                End If
            Else
                result = False
            End If

            If _TimingRequestIndex >= 0 Then
                If CType(requestList(_TimingRequestIndex), Requests).requestDisc.ToLower <> _TimingRequestStr.ToLower Then
                    _TimingRequestIndex = -1
                    result = False
                End If
            Else
                result = False
            End If

            If _TPSRequestIndex >= 0 Then
                If CType(requestList(_TPSRequestIndex), Requests).requestDisc.ToLower <> _TPSRequestStr.ToLower Then
                    _TPSRequestIndex = -1
                    result = False
                End If
            Else
                result = False
            End If

            If _WBRequestIndex >= 0 Then
                If CType(requestList(_WBRequestIndex), Requests).requestDisc.ToLower <> _WBRequestStr.ToLower Then
                    _WBRequestIndex = -1
                    result = False
                End If
            Else
                result = False
            End If
            If _SpeedRequestIndex >= 0 Then
                If CType(requestList(_SpeedRequestIndex), Requests).requestDisc.ToLower <> _SpeedRequestStr.ToLower Then
                    _SpeedRequestIndex = -1
                    result = False
                End If
            Else
                result = False
            End If

        Catch ex As Exception
            ' Slots checked before the exception may already have been reset to -1.
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Same check as checkAllRequestsOK, applied to the fuel, ignition and mut requests tables and
    ''' compared by table name. Any unset or renamed table makes the result false, and a mismatched
    ''' index is set to -1.
    ''' </summary>
    Public Function checkAllTablesOK(ByRef tableList As ArrayList) As Boolean
        Dim result As Boolean = True

        Try
            If _FuelTableIndex >= 0 Then
                If CType(tableList(_FuelTableIndex), Tables).name.ToLower <> _FuelTableStr.ToLower Then
                    _FuelTableIndex = -1
                    result = False
                End If
            Else
                result = False
            End If

            If _IgnTableIndex >= 0 Then
                If CType(tableList(_IgnTableIndex), Tables).name.ToLower <> _IgnTableStr.ToLower Then
                    _IgnTableIndex = -1
                    result = False
                End If
            Else
                result = False
            End If

            If _MutTableIndex >= 0 Then
                If CType(tableList(_MutTableIndex), Tables).name.ToLower <> _MutTableStr.ToLower Then
                    _MutTableIndex = -1
                    result = False
                End If
            Else
                result = False
            End If

        Catch ex As Exception
            result = False
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Returns true only when every request slot and every table slot is linked and still matches
    ''' its stored name.
    ''' </summary>
    Public Function checkAllOK(ByRef currentEcuDefinations As EcuDefinations) As Boolean
        Dim reqOK As Boolean = True
        Dim tabOK As Boolean = True

        ' Must run before the checks. Otherwise a freshly found index with an empty name is
        ' compared against an empty string and reset to -1.
        reassignEmptyDiscriptions(currentEcuDefinations)

        ' Both checks always run, so request and table slots are all reset where they mismatch,
        ' even when the request check has already failed.
        reqOK = checkAllRequestsOK(currentEcuDefinations.requests)
        tabOK = checkAllTablesOK(currentEcuDefinations.tableList)

        If (tabOK = False Or reqOK = False) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Scans every request and table for fixed names, compared in lowercase, and records where each
    ''' one matches. A name that appears twice ends up at the later position. A name with no match
    ''' leaves its index as it was rather than setting it to -1. No names are stored here;
    ''' checkAllOK fills them from these positions.
    ''' </summary>
    Public Sub workoutRequestTableIndexes(ByRef currentEcuDefinations As EcuDefinations)
        Dim ctr As Integer

        For ctr = 0 To currentEcuDefinations.totalRequests - 1
            ' Each test is separate, so every entry is compared against all eight names. A
            ' description can match at most one of them because the names differ.
            If LCase(currentEcuDefinations.requestAt(ctr).requestDisc) = "load" Then
                _LoadRequestIndex = ctr
            End If
            If LCase(currentEcuDefinations.requestAt(ctr).requestDisc) = "rpm" Then
                _RPMRequestIndex = ctr
            End If
            If LCase(currentEcuDefinations.requestAt(ctr).requestDisc) = "knock" Then
                _KnockRequestIndex = ctr
            End If
            If LCase(currentEcuDefinations.requestAt(ctr).requestDisc) = "tps" Then
                _TPSRequestIndex = ctr
            End If
            If LCase(currentEcuDefinations.requestAt(ctr).requestDisc) = "wbo2" Then
                _WBRequestIndex = ctr
            End If
            If LCase(currentEcuDefinations.requestAt(ctr).requestDisc) = "map" Then
                _MAPRequestIndex = ctr
            End If
            If LCase(currentEcuDefinations.requestAt(ctr).requestDisc) = "ign" Then
                _TimingRequestIndex = ctr
            End If
            If LCase(currentEcuDefinations.requestAt(ctr).requestDisc) = "speed" Then
                _SpeedRequestIndex = ctr
            End If
        Next

        ' Table names must match in full: mut requests needs the space and nothing around it.
        For ctr = 0 To currentEcuDefinations.totalTables - 1
            If LCase(currentEcuDefinations.tableAt(ctr).name) = "ignition" Then
                _IgnTableIndex = ctr
            End If
            If LCase(currentEcuDefinations.tableAt(ctr).name) = "fuel" Then
                _FuelTableIndex = ctr
            End If
            If LCase(currentEcuDefinations.tableAt(ctr).name) = "mut requests" Then
                _MutTableIndex = ctr
            End If
        Next

    End Sub
End Class
