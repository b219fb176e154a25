' Fills one of the lstDados list boxes, chosen by pIndex, from a database query: 0 lists the
' current company's branches, 1 lists the lotações of P_EmpLotac, and 2 lists person types flagged
' for eSocial with link type 1. The hourglass cursor is shown while loading. Any path that ends
' normally, or through the error handler, reaches lbLoop, which closes the recordset and restores
' the cursor.
Partial Class f77EsoReintegracao
    Inherits VBLibrary.VB6Form

    Private Sub sCarregaDados(ByRef pIndex As Short)

        On Error GoTo Trata_Erro

        Dim mSQL As String
        Dim rs As ADODB.Recordset

        mSQL = ""
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Select Case pIndex
            Case 0

                mSQL = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                mSQL = mSQL & " FROM "
                mSQL = mSQL & "FILIAL"
                mSQL = mSQL & " WHERE "
                ' Doubling single quotes keeps a quote inside the code from ending the SQL string
                ' literal early.
                mSQL = mSQL & "filCodEmpresa =" & "'" & Replace(CStr(HSIS.CodEmpresa), "'", "''") & "'"
                mSQL = mSQL & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                mSQL = mSQL & " ORDER BY "
                mSQL = mSQL & "filCodEmpresa ASC, filNroFilial ASC"

                rs = HSIS.BDConexao.Execute(mSQL, , 0)
                ' The list is cleared before filling, so calling again does not duplicate entries.
                lstDados(pIndex).Clear()

                Do While Not rs.EOF
                    lstDados(pIndex).AddItem(CR77Lib.oLib.CR_fAjustaDireita(CType(rs.Fields("filNroFilial").Value, String), 4, "0") & " - " & rs.Fields("filNomeFilial").Value)
                    ' ItemData stores the numeric branch number, so a selected item maps back to
                    ' filNroFilial without parsing its text.
                    lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = CType(rs.Fields("filNroFilial").Value, Integer)
                    rs.MoveNext()
                Loop

            Case 1

                mSQL = "SELECT lotCodLotacao, lotDenominacao"
                mSQL = mSQL & " FROM "
                mSQL = mSQL & "LOTACAO"
                mSQL = mSQL & " WHERE "
                mSQL = mSQL & "lotCodEmpresa = " & "'" & Replace(CStr(P_EmpLotac), "'", "''") & "'"
                mSQL = mSQL & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                mSQL = mSQL & " ORDER BY "
                mSQL = mSQL & "lotCodEmpresa ASC, lotCodLotacao ASC"

                rs = HSIS.BDConexao.Execute(mSQL, , 0)
                lstDados(pIndex).Clear()

                Do While Not rs.EOF
                    ' The code is padded or cut to exactly 17 characters, so "A12" gets 14
                    ' trailing spaces. This lines up the " - " separators, and the code exists
                    ' only in the item text.
                    lstDados(pIndex).AddItem(Strings.Left(rs.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & rs.Fields("lotDenominacao").Value)
                    rs.MoveNext()
                Loop

            Case 2

                mSQL = "SELECT tppCodTipoPessoa, tppDenominacao"
                mSQL = mSQL & " FROM "
                mSQL = mSQL & "TIPO_PESSOA"
                mSQL = mSQL & " WHERE "
                mSQL = mSQL & " tppESParticipaESocial = 1"
                mSQL = mSQL & " AND tppESTipoVinculo = 1"
                mSQL = mSQL & " ORDER BY "
                mSQL = mSQL & "tppCodTipoPessoa ASC"


                rs = HSIS.BDConexao.Execute(mSQL, , 0)
                lstDados(pIndex).Clear()

                Do While Not rs.EOF
                    lstDados(pIndex).AddItem(rs.Fields("tppCodTipoPessoa").Value & " - " & rs.Fields("tppDenominacao").Value)
                    rs.MoveNext()
                Loop

        End Select

lbLoop:
        ' For any pIndex other than 0–2 no query runs and rs stays Nothing, so Close is skipped.
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        Dim intRet As Short
        intRet = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
        ' A return value of 5 resumes after the failing statement. Any other value jumps to
        ' cleanup.
        If intRet = 5 Then
            Resume Next
        End If
        Resume lbLoop

    End Sub

End Class
