' Stand-in for the maker's PROCNASA framework: a data adapter on a connection string.
Namespace LORVAVEX.PROCNASA.DataAccess
Public Class CLS_DATA
    Private ReadOnly connString_ As String
    Private dataAdapter_ As SqlDataAdapter

    Public Sub New()
        Me.New("")
    End Sub

    Public Sub New(connString As String)
        connString_ = connString
    End Sub

    Public ReadOnly Property DataAdapter As SqlDataAdapter
        Get
            Return dataAdapter_
        End Get
    End Property

    Public Sub SetDataAdapter_(sql As String)
        dataAdapter_ = New SqlDataAdapter(sql, New SqlConnection(connString_))
    End Sub
End Class
End Namespace
