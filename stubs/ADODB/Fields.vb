' Stand-in for classic ADO (ADODB) over PostgreSQL: Fields and Field. Names match without regard to
' case (PostgreSQL gives unquoted names in lower case); SQL NULL is DBNull. Field stands for its Value
' where the code uses rs!x without .Value: conversions, comparisons and & work on the value, and
' IConvertible serves late-bound conversions (CInt(o), "" & o, Convert.IsDBNull(o)).
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO
Imports Microsoft.VisualBasic.CompilerServices

Namespace ADODB

    ''' <summary>
    ''' ADO's Fields also has Append, Delete, Refresh, Update and CancelUpdate; this stub can only
    ''' count, index and enumerate.
    ''' </summary>
    Public Class Fields
        Implements IEnumerable

        Private ReadOnly mItems As New List(Of Field)
        Private ReadOnly mByName As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(rs As Recordset, columns As List(Of ColumnInfo))
            For i As Integer = 0 To columns.Count - 1
                Dim f As New Field(rs, i, columns(i))
                mItems.Add(f)
                If Not mByName.ContainsKey(f.Name) Then mByName.Add(f.Name, f)
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mItems.Count
            End Get
        End Property

        ''' <summary>By name or by 0-based position.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Field
            Get
                Dim f As Field = Nothing
                If TypeOf Index Is String Then
                    mByName.TryGetValue(CStr(Index), f)
                ElseIf Index IsNot Nothing AndAlso CInt(Index) >= 0 AndAlso CInt(Index) < mItems.Count Then
                    f = mItems(CInt(Index))
                End If
                If f Is Nothing Then Throw AdoError(ErrorValueEnum.adErrItemNotFound, "Item cannot be found in the collection corresponding to the requested name or ordinal.")
                Return f
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mItems.GetEnumerator()
        End Function

    End Class

    ''' <summary>
    ''' ADO's Field also has Precision, NumericScale, OriginalValue, UnderlyingValue, Attributes,
    ''' AppendChunk and GetChunk, which this class lacks.
    ''' </summary>
    Public Class Field
        Implements IConvertible

        Private ReadOnly mRecordset As Recordset
        Private ReadOnly mOrdinal As Integer
        Private ReadOnly mColumn As ColumnInfo

        Friend Sub New(rs As Recordset, ordinal As Integer, column As ColumnInfo)
            mRecordset = rs
            mOrdinal = ordinal
            mColumn = column
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return mColumn.Name
            End Get
        End Property

        Public ReadOnly Property Type As DataTypeEnum
            Get
                Return mColumn.Type
            End Get
        End Property

        Public ReadOnly Property DefinedSize As Integer
            Get
                Return mColumn.DefinedSize
            End Get
        End Property

        Public ReadOnly Property ActualSize As Integer
            Get
                Dim v As Object = Value
                If TypeOf v Is DBNull Then Return 0
                If TypeOf v Is String Then Return CStr(v).Length
                If TypeOf v Is Byte() Then Return DirectCast(v, Byte()).Length
                Return mColumn.DefinedSize
            End Get
        End Property

        ''' <summary>The value in the current row (DBNull for NULL); setting it edits the row for Update.</summary>
        Public Property Value As Object
            Get
                Return mRecordset.GetValue(mOrdinal)
            End Get
            Set(v As Object)
                mRecordset.SetValue(mOrdinal, Unwrap(v))
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return Conversions.ToString(Value)
        End Function

        Private Shared Function Unwrap(o As Object) As Object
            Dim f As Field = TryCast(o, Field)
            Return If(f Is Nothing, o, f.Value)
        End Function

        Public Shared Narrowing Operator CType(f As Field) As String
            Return Conversions.ToString(f.Value)
        End Operator

        Public Shared Narrowing Operator CType(f As Field) As Integer
            Return Conversions.ToInteger(f.Value)
        End Operator

        Public Shared Narrowing Operator CType(f As Field) As Short
            Return Conversions.ToShort(f.Value)
        End Operator

        Public Shared Narrowing Operator CType(f As Field) As Long
            Return Conversions.ToLong(f.Value)
        End Operator

        Public Shared Narrowing Operator CType(f As Field) As Byte
            Return Conversions.ToByte(f.Value)
        End Operator

        Public Shared Narrowing Operator CType(f As Field) As Double
            Return Conversions.ToDouble(f.Value)
        End Operator

        Public Shared Narrowing Operator CType(f As Field) As Single
            Return Conversions.ToSingle(f.Value)
        End Operator

        Public Shared Narrowing Operator CType(f As Field) As Decimal
            Return Conversions.ToDecimal(f.Value)
        End Operator

        Public Shared Narrowing Operator CType(f As Field) As Date
            Return Conversions.ToDate(f.Value)
        End Operator

        Public Shared Narrowing Operator CType(f As Field) As Boolean
            Return Conversions.ToBoolean(f.Value)
        End Operator

        Public Shared Operator =(a As Field, b As Object) As Boolean
            Return Operators.ConditionalCompareObjectEqual(a.Value, Unwrap(b), False)
        End Operator

        Public Shared Operator <>(a As Field, b As Object) As Boolean
            Return Operators.ConditionalCompareObjectNotEqual(a.Value, Unwrap(b), False)
        End Operator

        Public Shared Operator =(a As Object, b As Field) As Boolean
            Return Operators.ConditionalCompareObjectEqual(Unwrap(a), b.Value, False)
        End Operator

        Public Shared Operator <>(a As Object, b As Field) As Boolean
            Return Operators.ConditionalCompareObjectNotEqual(Unwrap(a), b.Value, False)
        End Operator

        Public Shared Operator =(a As Field, b As Field) As Boolean
            Return Operators.ConditionalCompareObjectEqual(a.Value, b.Value, False)
        End Operator

        Public Shared Operator <>(a As Field, b As Field) As Boolean
            Return Operators.ConditionalCompareObjectNotEqual(a.Value, b.Value, False)
        End Operator

        Public Shared Operator &(a As Field, b As Object) As Object
            Return Operators.ConcatenateObject(a.Value, Unwrap(b))
        End Operator

        Public Shared Operator &(a As Object, b As Field) As Object
            Return Operators.ConcatenateObject(Unwrap(a), b.Value)
        End Operator

        Public Shared Operator &(a As Field, b As Field) As Object
            Return Operators.ConcatenateObject(a.Value, b.Value)
        End Operator

        Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
            Return Convert.GetTypeCode(Value)
        End Function

        Private Function ToBoolean_(provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            Return Convert.ToBoolean(Value, provider)
        End Function

        Private Function ToChar_(provider As IFormatProvider) As Char Implements IConvertible.ToChar
            Return Convert.ToChar(Value, provider)
        End Function

        Private Function ToSByte_(provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
            Return Convert.ToSByte(Value, provider)
        End Function

        Private Function ToByte_(provider As IFormatProvider) As Byte Implements IConvertible.ToByte
            Return Convert.ToByte(Value, provider)
        End Function

        Private Function ToInt16_(provider As IFormatProvider) As Short Implements IConvertible.ToInt16
            Return Convert.ToInt16(Value, provider)
        End Function

        Private Function ToUInt16_(provider As IFormatProvider) As UShort Implements IConvertible.ToUInt16
            Return Convert.ToUInt16(Value, provider)
        End Function

        Private Function ToInt32_(provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
            Return Convert.ToInt32(Value, provider)
        End Function

        Private Function ToUInt32_(provider As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            Return Convert.ToUInt32(Value, provider)
        End Function

        Private Function ToInt64_(provider As IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Convert.ToInt64(Value, provider)
        End Function

        Private Function ToUInt64_(provider As IFormatProvider) As ULong Implements IConvertible.ToUInt64
            Return Convert.ToUInt64(Value, provider)
        End Function

        Private Function ToSingle_(provider As IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Convert.ToSingle(Value, provider)
        End Function

        Private Function ToDouble_(provider As IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Convert.ToDouble(Value, provider)
        End Function

        Private Function ToDecimal_(provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Convert.ToDecimal(Value, provider)
        End Function

        Private Function ToDateTime_(provider As IFormatProvider) As Date Implements IConvertible.ToDateTime
            Return Convert.ToDateTime(Value, provider)
        End Function

        Private Function ToString_(provider As IFormatProvider) As String Implements IConvertible.ToString
            Return Convert.ToString(Value, provider)
        End Function

        Private Function ToType_(conversionType As System.Type, provider As IFormatProvider) As Object Implements IConvertible.ToType
            Return Convert.ChangeType(Value, conversionType, provider)
        End Function

    End Class

    ''' <summary>A column of a recordset: name, ADO type and size, and the values as ADO gives them.</summary>
    Friend Class ColumnInfo

        Friend ReadOnly Name As String
        Friend ReadOnly Type As DataTypeEnum
        Friend ReadOnly DefinedSize As Integer

        Friend Sub New(name As String, type As DataTypeEnum, definedSize As Integer)
            Me.Name = name
            Me.Type = type
            Me.DefinedSize = definedSize
        End Sub

        ''' <summary>From the .NET type Npgsql reads and PostgreSQL's type name ("character varying(20)").</summary>
        Friend Sub New(name As String, netType As System.Type, pgType As String)
            Me.Name = name
            Dim length As Integer = Integer.MaxValue
            Dim open As Integer = pgType.IndexOf("("c)
            If open > 0 Then Integer.TryParse(pgType.Substring(open + 1).Split(","c, ")"c)(0), length)
            Select Case System.Type.GetTypeCode(netType)
                Case TypeCode.Int16 : Type = DataTypeEnum.adSmallInt : length = 2
                Case TypeCode.Int32 : Type = DataTypeEnum.adInteger : length = 4
                Case TypeCode.Int64 : Type = DataTypeEnum.adBigInt : length = 8
                Case TypeCode.Single : Type = DataTypeEnum.adSingle : length = 4
                Case TypeCode.Double : Type = DataTypeEnum.adDouble : length = 8
                Case TypeCode.Decimal : Type = DataTypeEnum.adNumeric : length = 19
                Case TypeCode.Boolean : Type = DataTypeEnum.adBoolean : length = 2
                Case TypeCode.DateTime
                    Type = If(pgType = "date", DataTypeEnum.adDBDate, DataTypeEnum.adDBTimeStamp) : length = 16
                Case TypeCode.String
                    If pgType.StartsWith("character varying") Then
                        Type = DataTypeEnum.adVarChar
                    ElseIf pgType.StartsWith("character") Then
                        Type = DataTypeEnum.adChar
                    Else
                        Type = DataTypeEnum.adLongVarChar
                    End If
                Case Else
                    If netType Is GetType(Byte()) Then
                        Type = DataTypeEnum.adLongVarBinary
                    ElseIf netType Is GetType(TimeSpan) OrElse netType Is GetType(DateTimeOffset) Then
                        Type = DataTypeEnum.adDBTime : length = 16
                    Else
                        Type = DataTypeEnum.adVarChar
                    End If
            End Select
            DefinedSize = length
        End Sub

        ''' <summary>A value as ADO gives it: times of day as a Date on day zero, unknown types as text.</summary>
        Friend Shared Function AdoValue(v As Object) As Object
            ' Through COM, ADO gives a time of day as a Date on OLE Automation's day zero. Here
            ' the time lands on the date part of DateTime.MinValue, so code that compares or
            ' formats the date part sees a different day.
            If TypeOf v Is TimeSpan Then Return New Date(DirectCast(v, TimeSpan).Ticks)
            If TypeOf v Is DateTimeOffset Then Return New Date(DirectCast(v, DateTimeOffset).TimeOfDay.Ticks)
            If TypeOf v Is DBNull OrElse TypeOf v Is Byte() OrElse TypeOf v Is IConvertible Then Return v
            Return v.ToString()
        End Function

        ''' <summary>
        ''' This encoding belongs to the stub alone: one type-code byte (255 for byte arrays)
        ''' followed by the value. It is neither ADO's ADTG nor its XML format, so only ReadValue
        ''' can read it back. Type codes outside the listed cases, such as Byte or Char, come back
        ''' from ReadValue as String.
        ''' </summary>
        Friend Shared Sub WriteValue(w As BinaryWriter, v As Object)
            Dim code As TypeCode = Convert.GetTypeCode(v)
            If TypeOf v Is Byte() Then
                w.Write(CByte(255))
                w.Write(DirectCast(v, Byte()).Length)
                w.Write(DirectCast(v, Byte()))
                Return
            End If
            w.Write(CByte(code))
            Select Case code
                Case TypeCode.DBNull, TypeCode.Empty
                Case TypeCode.Boolean : w.Write(CBool(v))
                Case TypeCode.Int16 : w.Write(CShort(v))
                Case TypeCode.Int32 : w.Write(CInt(v))
                Case TypeCode.Int64 : w.Write(CLng(v))
                Case TypeCode.Single : w.Write(CSng(v))
                Case TypeCode.Double : w.Write(CDbl(v))
                Case TypeCode.Decimal : w.Write(CDec(v))
                Case TypeCode.DateTime : w.Write(CDate(v).Ticks)
                Case Else : w.Write(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
            End Select
        End Sub

        Friend Shared Function ReadValue(r As BinaryReader) As Object
            Dim code As Byte = r.ReadByte()
            If code = 255 Then Return r.ReadBytes(r.ReadInt32())
            Select Case CType(code, TypeCode)
                Case TypeCode.DBNull, TypeCode.Empty : Return DBNull.Value
                Case TypeCode.Boolean : Return r.ReadBoolean()
                Case TypeCode.Int16 : Return r.ReadInt16()
                Case TypeCode.Int32 : Return r.ReadInt32()
                Case TypeCode.Int64 : Return r.ReadInt64()
                Case TypeCode.Single : Return r.ReadSingle()
                Case TypeCode.Double : Return r.ReadDouble()
                Case TypeCode.Decimal : Return r.ReadDecimal()
                Case TypeCode.DateTime : Return New Date(r.ReadInt64())
                Case Else : Return r.ReadString()
            End Select
        End Function

    End Class

End Namespace
