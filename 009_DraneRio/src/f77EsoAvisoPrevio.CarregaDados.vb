' Fills one of the form's lstDados list controls from the database, chosen by pIndex: 0 loads
' branches, 1 loads lotações, 2 loads person types. Each case builds a SQL string, runs it on the
' shared CR77LibLogin.HSIS.BDConexao connection, clears the target list and adds one item per
' record. Errors go through CR77Lib.oErr.CR_TrataErros, and every exit path passes through Saida
' to close the recordset.
Imports VBLibrary

Partial Friend Class f77EsoAvisoPrevio
	Inherits VB6Form

	Private Sub sCarregaDados(ByRef pIndex As Short)
        ' -----------------------------------------------------------------------
        ' DESCRICAO: PREENCHE tabela correspondente ao ?ndice pIndex
        ' -----------------------------------------------------------------------
        On Error GoTo MError

        Dim wSql As String = ""
        Dim R_Sql As ADODB.Recordset

        ' The hourglass cursor is set back to the default at Saida on both the normal and the
        ' error path.
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Any other index runs no query and leaves the list unchanged.
        Select Case pIndex
            Case 0 'Carrega Filiais
                wSql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                wSql = wSql & " FROM " & "FILIAL"
                wSql = wSql & " WHERE "
                ' Single quotes are doubled so the company code can sit inside the quoted SQL
                ' literal.
                wSql = wSql & "filCodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                ' Only rows whose filHabilitado is 0 or NULL are listed.
                wSql = wSql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                wSql = wSql & " ORDER BY "
                wSql = wSql & "filCodEmpresa ASC, filNroFilial ASC"

                R_Sql = CR77LibLogin.HSIS.BDConexao.Execute(wSql)
                lstDados(pIndex).Clear()
                While Not R_Sql.EOF
                    lstDados(pIndex).AddItem(CR77Lib.oLib.CR_fAjustaDireita(R_Sql.Fields("filNroFilial").Value, 4, "0") & " - " & R_Sql.Fields("filNomeFilial").Value)
                    ' ItemData keeps the numeric branch number, so a selected entry can be mapped
                    ' back without parsing its text.
                    lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = R_Sql.Fields("filNroFilial").Value
                    R_Sql.MoveNext()
                End While

            Case 1 ' Carrega Lotacoes
                wSql = "SELECT lotCodLotacao, lotDenominacao"
                wSql = wSql & " FROM " & "LOTACAO"
                wSql = wSql & " WHERE "
                wSql = wSql & "lotCodEmpresa = '" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"
                wSql = wSql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                wSql = wSql & " ORDER BY "
                wSql = wSql & "lotCodEmpresa ASC, lotCodLotacao ASC"

                R_Sql = CR77LibLogin.HSIS.BDConexao.Execute(wSql)
                lstDados(pIndex).Clear()
                While Not R_Sql.EOF
                    ' The code is padded with 17 spaces and cut to 17 characters, so "ABC" becomes
                    ' "ABC" plus 14 spaces and the descriptions line up, while longer codes are
                    ' truncated.
                    lstDados(pIndex).AddItem(Microsoft.VisualBasic.Left((R_Sql.Fields("lotCodlotacao").Value & Space(17)), 17) & " - " & R_Sql.Fields("lotDenominacao").Value)
                    R_Sql.MoveNext()
                End While

            Case 2 ' Carrega Tipo de Pessoa
                wSql = "SELECT tppCodTipoPessoa, tppDenominacao"
                wSql = wSql & " FROM " & "TIPO_PESSOA"
                wSql = wSql & " WHERE "
                wSql = wSql & " tppESParticipaESocial = 1"
                wSql = wSql & " AND tppESTipoVinculo = 1"
                wSql = wSql & " ORDER BY "
                wSql = wSql & "tppCodTipoPessoa ASC"

                R_Sql = CR77LibLogin.HSIS.BDConexao.Execute(wSql)
                lstDados(pIndex).Clear()
                While Not R_Sql.EOF
                    lstDados(pIndex).AddItem(R_Sql.Fields("tppCodTipoPessoa").Value & " - " & R_Sql.Fields("tppDenominacao").Value)
                    R_Sql.MoveNext()
                End While

        End Select

Saida:
        ' R_Sql is still Nothing if the error came before Execute or if no case matched.
        If R_Sql Is Nothing = False Then
            R_Sql.Close()
        End If
        R_Sql = Nothing

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
MError:
        Dim i As Short
        i = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
        ' A handler result of 5 resumes at the statement after the failing one; any other result
        ' goes to cleanup.
        If i = 5 Then
            Resume Next
        End If
        Resume Saida
    End Sub


End Class
