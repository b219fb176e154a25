Option Strict Off
Option Explicit On

''' <summary>
''' The workers of a GRRF file (table GRRF_TRAB). The GRRF screen gives it its connection and
''' database kind when it loads.
''' </summary>
Friend Class oGrrfTrab

    Private mCnx As ADODB.Connection
    Private mTipoBanco As Short = -1

    Public Property BD() As ADODB.Connection
        Get
            BD = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = Value
        End Set
    End Property

    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

End Class
