' Reads pick-list rows with one ADO query and hands them to PLJanela. Ativa checks the settings,
' works out the column titles and which orders exist, and passes fLeLinhas to the window as its
' loader. Because of that, the query runs again each time the user switches the order. Retorno1..3
' are cleared at the start of every Ativa and are filled from the chosen row only after the window
' closes.
Imports System.Collections.Generic
Imports System.Windows.Forms

Namespace CRPLst80

    ''' <summary>
    ''' Pick list. The form sets what to read (Tipo, Sql, Campo1..3, orders, titles) and calls Ativa,
    ''' which reads the rows from DBConexao and opens the list. A choice fills Retorno1..3 and raises
    ''' Change(Indice, True); leaving with no choice raises Change(Indice, False); a failed read raises
    ''' TrapError.
    ''' </summary>
    Public Class PL
        Inherits VBLibrary.VB6UserControl

        ''' <summary>
        ''' Status is True only when a row was chosen and Retorno1..3 have been filled from it.
        ''' </summary>
        Public Event Change(ByVal Indice As Short, ByVal Status As Boolean)
        Public Event TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String)

        ''' <summary>
        ''' The two columns that the PL_TABELA type always reads, code first and then name;
        ''' Campo1..3 are ignored for that type.
        ''' </summary>
        Private Const COD_TABELA As String = "cadCodDetAssunto"
        Private Const DEN_TABELA As String = "cadDenominacao"

        ''' <summary>
        ''' Always three entries, so Retorno1..3 never go out of range; an entry the chosen row
        ''' lacks stays "".
        ''' </summary>
        Private mRetorno() As String = {"", "", ""}
        Private mInvisivel As Boolean

        Public Property Tipo As crEnumTipoPickList
        Public Property Sql As String = ""
        Public Property SqlOrdCod As String = ""
        Public Property SqlOrdAlfa As String = ""
        Public Property Titulo As String = ""
        Public Property TituloCol1 As String = ""
        Public Property TituloCol2 As String = ""
        Public Property TituloCol3 As String = ""
        Public Property Campo1 As String = ""
        Public Property Campo2 As String = ""
        Public Property Campo3 As String = ""
        Public Property DBClasse As Short
        Public Property DBConexao As ADODB.Connection
        ''' <summary>Comes back in Change, so the form knows which field asked.</summary>
        Public Property Indice As Short
        Public Property KeyPreview As Boolean
        Public Property AutoRedraw As Boolean

        ''' <summary>The control is only a button place on the form; at run time it is hidden.</summary>
        Public Property InvisibleAtRuntime() As Boolean
            Get
                Return mInvisivel
            End Get
            Set(ByVal value As Boolean)
                mInvisivel = value
                Me.Visible = Not value
            End Set
        End Property

        Public ReadOnly Property Retorno1() As String
            Get
                Return mRetorno(0)
            End Get
        End Property

        Public ReadOnly Property Retorno2() As String
            Get
                Return mRetorno(1)
            End Get
        End Property

        Public ReadOnly Property Retorno3() As String
            Get
                Return mRetorno(2)
            End Get
        End Property

        ''' <summary>
        ''' Blank fields are skipped but the order is kept, so Campo1 "" and Campo2 "Nome" give the
        ''' single column {"Nome"}.
        ''' </summary>
        Private Function fCampos() As String()
            If Tipo = crEnumTipoPickList.PL_TABELA Then Return New String() {COD_TABELA, DEN_TABELA}
            Dim l As New List(Of String)
            For Each c As String In New String() {Campo1, Campo2, Campo3}
                If Trim(c) <> "" Then l.Add(c)
            Next
            Return l.ToArray()
        End Function

        ''' <summary>
        ''' An explicit clause wins, then the PL_TABELA default; "" tells Ativa that this order is
        ''' not offered.
        ''' </summary>
        Private Function fOrdem(ByVal pAlfa As Boolean) As String
            If pAlfa Then
                If Trim(SqlOrdAlfa) <> "" Then Return SqlOrdAlfa
                If Tipo = crEnumTipoPickList.PL_TABELA Then Return "ORDER BY " & DEN_TABELA
            Else
                If Trim(SqlOrdCod) <> "" Then Return SqlOrdCod
                If Tipo = crEnumTipoPickList.PL_TABELA Then Return "ORDER BY " & COD_TABELA
            End If
            Return ""
        End Function

        Private Function fLeLinhas(ByVal pAlfa As Boolean) As List(Of String())
            Dim linhas As New List(Of String())
            ' Sql is everything after FROM, and the order clause is appended as it stands. For
            ' example, Campo1 "Cod", Campo2 "Nome", Sql "Tab" and SqlOrdAlfa "ORDER BY Nome" give
            ' "SELECT Cod, Nome FROM Tab ORDER BY Nome".
            Dim rs As ADODB.Recordset = DBConexao.Execute("SELECT " & String.Join(", ", fCampos()) & " FROM " & Sql & " " & fOrdem(pAlfa))
            Do While Not rs.EOF
                ' One string per column returned; null becomes "" and other values are trimmed.
                Dim linha(rs.Fields.Count - 1) As String
                For i As Integer = 0 To linha.Length - 1
                    Dim v As Object = rs.Fields(i).Value
                    linha(i) = If(v Is Nothing OrElse IsDBNull(v), "", Trim(CStr(v)))
                Next
                linhas.Add(linha)
                rs.MoveNext()
            Loop
            rs.Close()
            Return linhas
        End Function

        ''' <summary>Reads the rows and opens the list.</summary>
        Public Sub Ativa()
            ' Cleared first, so that a cancelled or failed call does not leave the choice from an
            ' earlier one.
            mRetorno = New String() {"", "", ""}
            Dim escolha As String() = Nothing
            Try
                If DBConexao Is Nothing Then Throw New InvalidOperationException("A lista não tem conexão com o banco de dados.")
                If Trim(Sql) = "" OrElse fCampos().Length = 0 Then Throw New InvalidOperationException("A lista não tem tabela ou campos definidos.")
                ' Without its own title, the third column is headed by its field name.
                Dim titulos() As String = {If(TituloCol1 <> "", TituloCol1, "Código"), If(TituloCol2 <> "", TituloCol2, "Descrição"), If(TituloCol3 <> "", TituloCol3, Campo3)}
                ' Cuts the titles to the number of columns read, so two fields keep only the first
                ' two titles.
                ReDim Preserve titulos(fCampos().Length - 1)
                ' The alphabetical order is offered only when it has a clause, and the list opens
                ' in it only when there is no code order. With just SqlOrdAlfa set, the list
                ' starts alphabetical.
                Dim temAlfa As Boolean = fOrdem(True) <> ""
                Dim alfa As Boolean = temAlfa AndAlso fOrdem(False) = ""
                ' The window calls fLeLinhas while it is being constructed, so a failing first
                ' read lands in the Catch below.
                Using janela As New PLJanela(If(Titulo <> "", Titulo, "Lista"), titulos, AddressOf fLeLinhas, temAlfa, alfa)
                    If janela.ShowDialog(Me.FindForm()) = DialogResult.OK Then escolha = janela.Escolha
                End Using
            Catch ex As Exception
                ' A failed Ativa raises only TrapError, never Change.
                RaiseEvent TrapError(1, Err.Number, ex.Message, "CRPLst80.PL.Ativa")
                Exit Sub
            End Try
            If escolha Is Nothing Then
                RaiseEvent Change(Indice, False)
            Else
                ' At most three columns are copied, however many the row has.
                For i As Integer = 0 To Math.Min(escolha.Length, 3) - 1
                    mRetorno(i) = escolha(i)
                Next
                RaiseEvent Change(Indice, True)
            End If
        End Sub

    End Class

End Namespace
