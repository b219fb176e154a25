' Stand-in for classic ADO (ADODB) over PostgreSQL: Command (and CommandClass), Parameters and
' Parameter. The "?" markers of CommandText take the appended parameters in order.
Imports System.Collections
Imports System.Collections.Generic
Imports Npgsql

Namespace ADODB

    Public Class Command

        Private ReadOnly mParameters As New Parameters()

        Public Property ActiveConnection As Connection
        Public Property CommandText As String = ""
        Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdText
        ''' <summary>
        ''' Execute never reads this property; the statement runs with the connection's
        ''' CommandTimeout, whereas ADO applies the command's own timeout.
        ''' </summary>
        Public Property CommandTimeout As Integer = 30
        Public Property Prepared As Boolean
        Public Property Name As String = ""

        Public ReadOnly Property Parameters As Parameters
            Get
                Return mParameters
            End Get
        End Property

        Public Function CreateParameter(Optional Name As String = "", Optional Type As DataTypeEnum = DataTypeEnum.adEmpty,
                                        Optional Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput,
                                        Optional Size As Integer = 0, Optional Value As Object = Nothing) As Parameter
            Return New Parameter With {.Name = Name, .Type = Type, .Direction = Direction, .Size = Size, .Value = Value}
        End Function

        ''' <summary>Runs CommandText with the parameters (or with Parameters, an array of values,
        ''' when given); rows give an open Recordset.</summary>
        Public Function Execute(Optional ByRef RecordsAffected As Object = Nothing, Optional ByRef Parameters As Object = Nothing,
                                Optional Options As Integer = -1) As Recordset
            If ActiveConnection Is Nothing Then Throw AdoError(3709, "The connection cannot be used to perform this operation. It is either closed or invalid in this context.")
            Dim values As New List(Of NpgsqlParameter)
            If TypeOf Parameters Is Array Then
                For Each v As Object In DirectCast(Parameters, Array)
                    values.Add(PgParameter(DataTypeEnum.adEmpty, v))
                Next
            Else
                For Each p As Parameter In mParameters
                    ' Only Type and Value reach the statement. Direction and Size are ignored, so
                    ' output and return-value parameters never receive a value, unlike in ADO.
                    values.Add(PgParameter(p.Type, p.Value))
                Next
            End If
            Dim affected As Integer
            Dim rs As Recordset = ActiveConnection.Run(PositionalSql(CommandText), values, affected, -1, Nothing)
            RecordsAffected = affected
            Return rs
        End Function

    End Class

    Public Class CommandClass
        Inherits Command
    End Class

    Public Class Parameter
        Public Property Name As String = ""
        Public Property Type As DataTypeEnum
        Public Property Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput
        Public Property Size As Integer
        Public Property Value As Object
    End Class

    Public Class Parameters
        Implements IEnumerable

        Private ReadOnly mItems As New List(Of Parameter)

        Public Sub Append(Object_ As Object)
            mItems.Add(DirectCast(Object_, Parameter))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mItems.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Parameter
            Get
                ' A name that is not in the list gives Nothing in this stub, unlike ADO, which
                ' raises adErrItemNotFound.
                If TypeOf Index Is String Then Return mItems.Find(Function(p) String.Equals(p.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Return mItems(CInt(Index))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mItems.GetEnumerator()
        End Function

    End Class

End Namespace
