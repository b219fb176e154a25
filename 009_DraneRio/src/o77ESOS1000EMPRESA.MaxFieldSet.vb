Option Strict Off
Option Explicit On

Partial Friend Class o77ESOS1000EMPRESA

    ''' <summary>How many fields the row's ChaveAlteracao flags (one character per field, "1" = changed).</summary>
    Public ReadOnly Property MaxFieldSet() As Integer
        Get
            Return Len(mChaveAlteracao)
        End Get
    End Property

End Class
