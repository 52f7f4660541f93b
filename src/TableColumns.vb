''' <summary>
''' One column of a list table, as PRAGMA table_info gives it, for the IIF import to match header
''' fields against.
''' </summary>
Public Class TableColumns
    Public Property Table As String
    Public Property Column As String

    Public Sub New(table As String, column As String)
        Me.Table = table
        Me.Column = column
    End Sub
End Class
