' Reads, checks and writes rows of RGL_GRAF_MOV_OCORR over an ADODB connection by building SQL
' text. Rows are keyed by FaseProc, CodEmpresa, NroFilial, CodTipoPessoa, NroMatrExterno and
' NroSeql, plus NroEstacao when the constructor finds that column in the table. That one flag
' decides the shape of every query. Salva calls BuscaChave first and inserts only when no row
' matches, so this class never updates an existing row. Each public method first requires a
' connection and a TipoBanco other than -1. Any failure shows a message through CR77Lib.oErr and
' sets Retorno to 2, and nothing here sets it back.
Option Explicit On
Option Strict Off

Imports System.Reflection

Namespace HMovimentacoes
    Public Class HCadGraficoMovimentacaoOcorr

        Private mvarChaveExiste As Boolean
        Private mvarBuscaChave As Boolean

        Private oCon As ADODB.Connection
        Private mvarDset As ADODB.Recordset
        Private mvarRetorno As Short
        Private mvarTotalSet As Boolean
        Private mvarOrdemSet As Short
        ''' <summary>
        ''' -1 means the database type is unset, and every public method refuses to run while it
        ''' holds that value. Passing -1 to the constructor keeps it unset until the TipoBanco
        ''' property is assigned.
        ''' </summary>
        Private mvarTipoBanco As Short = -1
        ''' <summary>
        ''' Set once in the constructor. It controls whether NroEstacao appears in the WHERE
        ''' clauses, the INSERT column and value lists, and the field read in Carrega.
        ''' </summary>
        Private mExisteNroEstacao As Boolean
        Public Sub New(ByVal pCon As ADODB.Connection,
                       ByVal pTipoBanco As Short)
            MyBase.New()
            oCon = pCon
            mvarTipoBanco = pTipoBanco
            ' The column check runs only here, so assigning a different connection through BD
            ' later does not recompute mExisteNroEstacao.
            If CR77Lib.oModObj.CR_f77ExisteColunaTabela("RGL_GRAF_MOV_OCORR", "NroEstacao") Then
                mExisteNroEstacao = True
            End If
        End Sub


        ''' <summary>
        ''' Assigning a connection also turns on mvarTotalSet.
        ''' </summary>
        Public Property BD() As ADODB.Connection
            Get
                BD = oCon
            End Get
            Set(ByVal Value As ADODB.Connection)
                oCon = Value
                mvarTotalSet = True
            End Set
        End Property

        ''' <summary>
        ''' Stays at its default 0 until some call fails, then holds 2 for the rest of the object's
        ''' life.
        ''' </summary>
        Public ReadOnly Property Retorno() As Short
            Get
                Retorno = mvarRetorno
            End Get
        End Property

        Public WriteOnly Property TotalSet() As Boolean
            Set(ByVal Value As Boolean)
                mvarTotalSet = Value
            End Set
        End Property

        Public WriteOnly Property TipoBanco() As Short
            Set(ByVal Value As Short)
                mvarTipoBanco = Value
            End Set
        End Property

        Public WriteOnly Property OrdemSet() As Short
            Set(ByVal Value As Short)
                mvarOrdemSet = Value
            End Set
        End Property

        'Duplica os apostrofos para uso do texto dentro de um literal SQL
        Private Function SqlTexto(ByVal pValor As String) As String
            ' Doubling quotes keeps a text value inside its quoted SQL literal; for example, a'b
            ' becomes a''b. Numeric key values are concatenated without quotes and do not pass
            ' through this.
            SqlTexto = Replace(pValor, "'", "''")
        End Function

        Public Function Carrega(pGrafMovOcorr As HGraficoMovimentacaoOcorr) As HGraficoMovimentacaoOcorr
            Dim sSql As String
            Dim mvarDset As ADODB.Recordset
            Try
                ' The connection is checked before the database type. Either failure shows its own
                ' message code (1002 or 1020) and leaves without assigning Carrega, so the caller
                ' receives Nothing.
                If oCon Is Nothing Then
                    Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical + vbOKOnly, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                    mvarRetorno = 2
                    Exit Function
                End If
                If mvarTipoBanco = -1 Then
                    Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical + vbOKOnly, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                    mvarRetorno = 2
                    Exit Function
                End If

                ' The six WHERE terms match the key that BuscaChave uses, so both methods find the
                ' same row for the same object.
                sSql = "SELECT * FROM RGL_GRAF_MOV_OCORR"
                sSql = sSql & " WHERE "
                sSql = sSql & " FaseProc = " & pGrafMovOcorr.FaseProc
                sSql = sSql & " AND CodEmpresa ='" & SqlTexto(pGrafMovOcorr.CodEmpresa) & "'"
                sSql = sSql & " AND NroFilial = " & pGrafMovOcorr.NroFilial
                sSql = sSql & " AND CodTipoPessoa ='" & SqlTexto(pGrafMovOcorr.CodTipoPessoa) & "'"
                sSql = sSql & " AND NroMatrExterno = " & pGrafMovOcorr.NroMatrExterno
                sSql = sSql & " AND NroSeql = " & pGrafMovOcorr.NroSeql

                ' Only tables that have the NroEstacao column are filtered by it; on others, rows
                ' from any station with the same key can match.
                If mExisteNroEstacao Then
                    sSql = sSql & " AND NroEstacao = " & pGrafMovOcorr.NroEstacao
                End If
                mvarDset = oCon.Execute(sSql, , 0)
                ' A new object is returned even when no row matches, with every property left at
                ' its default. A caller can only tell "not found" apart by using BuscaChave.
                Carrega = New HGraficoMovimentacaoOcorr
                With Carrega
                    If Not mvarDset.EOF Then
                        ' Concatenating with 0 or "" turns a null column into "0" or "" before the
                        ' implicit conversion. A value of 7 becomes "07" and then 7 again.
                        .FaseProc = 0 & mvarDset.Fields("FaseProc").Value
                        .CodEmpresa = "" & mvarDset.Fields("CodEmpresa").Value
                        .NroFilial = 0 & mvarDset.Fields("NroFilial").Value
                        .CodTipoPessoa = "" & mvarDset.Fields("CodTipoPessoa").Value
                        .NroMatrExterno = 0 & mvarDset.Fields("NroMatrExterno").Value
                        .NroSeql = 0 & mvarDset.Fields("NroSeql").Value
                        .CodPessoa = 0 & mvarDset.Fields("CodPessoa").Value
                        .NroFilialAtu = 0 & mvarDset.Fields("NroFilialAtu").Value
                        .Ocorrencia = "" & mvarDset.Fields("Ocorrencia").Value
                        .NroEstacao = 0
                        If mExisteNroEstacao Then
                            ' This read has no null guard, unlike the fields above it.
                            .NroEstacao = mvarDset.Fields("NroEstacao").Value
                        End If
                    End If
                End With
                mvarDset.Close()

            Catch ex As Exception
                ' The VB Err object mirrors the caught exception, so its number and description
                ' come from that exception, with the stack trace added after a line break.
                CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description & vbCrLf & ex.StackTrace, vbCritical + vbOKOnly, "Graf. Movimentação Ocorr - " & MethodBase.GetCurrentMethod().Name, 0)
                mvarRetorno = 2
            End Try
        End Function

        ''' <summary>
        ''' Returns True when at least one row matches the key. A failed guard or a caught exception
        ''' leaves the result at its default False, which Salva then treats as a missing key.
        ''' </summary>
        Public Function BuscaChave(pGraficoMovimentacaoOcorr As HGraficoMovimentacaoOcorr) As Boolean
            Dim sSql As String
            Dim mvarDset As ADODB.Recordset
            Try
                If oCon Is Nothing Then
                    Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical + vbOKOnly, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                    mvarRetorno = 2
                    Exit Function
                End If
                If mvarTipoBanco = -1 Then
                    Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical + vbOKOnly, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                    mvarRetorno = 2
                    Exit Function
                End If
                With pGraficoMovimentacaoOcorr
                    sSql = "SELECT * FROM RGL_GRAF_MOV_OCORR"
                    sSql = sSql & " WHERE "
                    sSql = sSql & " FaseProc = " & .FaseProc
                    sSql = sSql & " AND CodEmpresa ='" & SqlTexto(.CodEmpresa) & "'"
                    sSql = sSql & " AND NroFilial = " & .NroFilial
                    sSql = sSql & " AND CodTipoPessoa ='" & SqlTexto(.CodTipoPessoa) & "'"
                    sSql = sSql & " AND NroMatrExterno = " & .NroMatrExterno
                    sSql = sSql & " AND NroSeql = " & .NroSeql
                    If mExisteNroEstacao Then
                        sSql = sSql & " AND NroEstacao = " & .NroEstacao
                    End If
                End With

                mvarDset = oCon.Execute(sSql, , 0)

                If mvarDset.EOF Then
                    BuscaChave = False
                Else
                    BuscaChave = True
                End If
                mvarDset.Close()
            Catch ex As Exception
                CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description & vbCrLf & ex.StackTrace, vbCritical + vbOKOnly, "Graf. Movimentação Ocorr - " & MethodBase.GetCurrentMethod().Name, 0)
                mvarRetorno = 2
            End Try
        End Function

        ''' <summary>
        ''' Insert-only: when the key already exists, nothing is written, so changes to CodPessoa,
        ''' NroFilialAtu or Ocorrencia on an existing key are not stored.
        ''' </summary>
        Public Sub Salva(pGraficoMovimentacaoOcorr As HGraficoMovimentacaoOcorr)
            Dim sSql As String
            Try
                If oCon Is Nothing Then
                    Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical + vbOKOnly, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                    mvarRetorno = 2
                    Exit Sub
                End If
                If mvarTipoBanco = -1 Then
                    Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical + vbOKOnly, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                    mvarRetorno = 2
                    Exit Sub
                End If

                'Verifica se existe a chave; se nao existir, faz INSERT.
                If Not BuscaChave(pGraficoMovimentacaoOcorr) Then
                    'Chave nao existe, entao faz INSERT
                    With pGraficoMovimentacaoOcorr
                        ' Column and value lists must stay in the same order. NroEstacao is added
                        ' last to both, under the same flag, so they stay aligned.
                        sSql = "INSERT INTO RGL_GRAF_MOV_OCORR("
                        sSql = sSql & "FaseProc,"
                        sSql = sSql & "CodEmpresa,"
                        sSql = sSql & "NroFilial,"
                        sSql = sSql & "CodTipoPessoa,"
                        sSql = sSql & "NroMatrExterno,"
                        sSql = sSql & "NroSeql,"
                        sSql = sSql & "CodPessoa,"
                        sSql = sSql & "NroFilialAtu,"
                        sSql = sSql & "Ocorrencia"
                        If mExisteNroEstacao Then
                            sSql = sSql & " , NroEstacao"
                        End If
                        sSql = sSql & ") VALUES ("
                        sSql = sSql & .FaseProc & ","
                        sSql = sSql & "'" & SqlTexto(.CodEmpresa) & "',"
                        sSql = sSql & .NroFilial & ","
                        sSql = sSql & "'" & SqlTexto(.CodTipoPessoa) & "',"
                        sSql = sSql & .NroMatrExterno & ","
                        sSql = sSql & .NroSeql & ","
                        sSql = sSql & .CodPessoa & ","
                        sSql = sSql & .NroFilialAtu & ","
                        sSql = sSql & "'" & SqlTexto(.Ocorrencia) & "'"
                        If mExisteNroEstacao Then
                            sSql = sSql & " , " & .NroEstacao
                        End If
                        sSql = sSql & ")"
                    End With

                    ' The ADO command Options argument here is -1, while the SELECT calls pass 0.
                    Call oCon.Execute(sSql, , -1)

                End If

            Catch ex As Exception
                CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description & vbCrLf & ex.StackTrace, vbCritical + vbOKOnly, "Graf. Movimentação Ocorr - " & MethodBase.GetCurrentMethod().Name, 0)
                mvarRetorno = 2
            End Try

        End Sub

        ''' <summary>
        ''' Deletes by company only, ignoring the other key columns. When the table has no
        ''' NroEstacao column, pNroEstacao is not used and every row of that company is removed.
        ''' </summary>
        Public Sub Exclui(pCodEmpresa As String, pNroEstacao As Int64)
            Dim sSql As String
            Try
                If oCon Is Nothing Then
                    Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical + vbOKOnly, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                    mvarRetorno = 2
                    Exit Sub
                End If
                If mvarTipoBanco = -1 Then
                    Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical + vbOKOnly, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                    mvarRetorno = 2
                    Exit Sub
                End If

                sSql = "DELETE FROM RGL_GRAF_MOV_OCORR"
                sSql = sSql & " WHERE "
                sSql = sSql & " CodEmpresa ='" & SqlTexto(pCodEmpresa) & "'"
                ' With the column present, the delete is limited to the one station, for example
                ' CodEmpresa '01' and NroEstacao 3.
                If mExisteNroEstacao Then
                    sSql = sSql & " AND NroEstacao = " & pNroEstacao
                End If
                Call oCon.Execute(sSql, , -1)

            Catch ex As Exception
                CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description & vbCrLf & ex.StackTrace, vbCritical + vbOKOnly, "Graf. Movimentação Ocorr - " & MethodBase.GetCurrentMethod().Name, 0)
                mvarRetorno = 2
            End Try

        End Sub


    End Class

End Namespace
