''' <summary>
''' A DataGridView that knows the table definition it shows.
''' </summary>
Public Class garsanoDataGridView
    Inherits DataGridView

    Dim _tableDef As Tables

    Public Property tableDef() As Tables
        Get
            Return _tableDef
        End Get
        Set(ByVal value As Tables)
            _tableDef = value
        End Set
    End Property

    ''' <summary>
    ''' Turns double buffering on or off, which DataGridView only exposes to its subclasses.
    ''' </summary>
    Public Shadows Sub DoubleBuffered(ByVal value As Boolean)
        MyBase.DoubleBuffered = value
    End Sub
End Class
