' Lookup helpers on a partial class: each one builds a SQL query by concatenating strings, runs it
' with Execute on a shared HSIS connection, reads columns of the first row, turns them into a
' return value, and closes the recordset. String arguments are put inside single quotes with
' embedded quotes doubled, while numeric and Object arguments are concatenated directly. Errors
' are handled in one of two ways. With On Error Resume Next, a failing step leaves the default
' assigned at the start. With On Error GoTo L1, L1 sets a fallback, often reports the error
' through oErr.CR_TrataErros, and resumes at L0 to release the recordset. CR_fGetUsrNivel writes
' mvarUsrNivel and CR_fPesqPrFil reads mvarCodEmpresa, so these two depend on class state.
Imports VBLibrary

Partial Friend Class o77CRLib


    ''' <summary>
    ''' Returns 0 when the user field with sequence number pNroCampo exists and fills pTipo and pTam
    ''' from it. Returns -1 when no row matches or an error occurs; on error both outputs are reset
    ''' to 0.
    ''' </summary>
    Public Function CR_fGetTipoCmpUsr(pNroCampo As Short, ByRef pTipo As Short, ByRef pTam As Short) As Short

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = ""

        On Error GoTo L1

        sSql = "SELECT * FROM ESTRUT_CAMPO_USUARIO WHERE ecuUsuNroSeql=" & pNroCampo

        ' Unlike the other lookups here, this query goes through CR77LibLogin.HSIS rather than
        ' HSIS.
        rs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

        With rs

            If .EOF Then
                CR_fGetTipoCmpUsr = -1
            Else
                ' The stored type is remapped: 1 gives pTipo 2, 2 gives 1, and 3 gives 0. Any
                ' other stored value leaves pTipo as the caller passed it, but pTam is still
                ' assigned.
                Select Case .Fields("ecuUsuTipoCampo").Value
                    Case 1
                        pTipo = 2
                    Case 2
                        pTipo = 1
                    Case 3
                        pTipo = 0
                End Select
                pTam = .Fields("ecuUsuTamanhoCampo").Value
                CR_fGetTipoCmpUsr = 0
            End If

        End With

L0:
        ' L0 is reached both after a normal run and through Resume L0 from the error path, so
        ' cleanup runs in either case. rs can be Nothing if Execute itself failed.
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Exit Function
L1:
        CR_fGetTipoCmpUsr = -1
        pTipo = 0
        pTam = 0
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Campo de Usuário")
        Resume L0

    End Function


    ''' <summary>
    ''' Returns cadCodTipoContrESocial for the contract type. It returns "" when no row matches, the
    ''' column is null, or any step fails, because Resume Next keeps the "" set below.
    ''' </summary>
    Public Function CR_fGetTipoContrESocial(pCodTipoContr As String) As String

        On Error Resume Next

        Dim sSql As String

        sSql = "SELECT * FROM TIPCONTR WHERE "
        CR_fGetTipoContrESocial = ""

        sSql = sSql & " cadCodDetAssunto = '" & Replace(pCodTipoContr, "'", "''") & "'"

        With HSIS.BDConexao.Execute(sSql)

            If .EOF = False Then
                If VB6VariantMethods.IsNull6(.Fields("cadCodTipoContrESocial").Value) Then
                    CR_fGetTipoContrESocial = ""
                Else
                    CR_fGetTipoContrESocial = .Fields("cadCodTipoContrESocial").Value
                End If
            End If
            .Close()

        End With

    End Function

    ''' <summary>
    ''' Maps cadCodTipoContrTRCT to a flag: "2" gives "S" and "3" gives "N". Any other value, a null
    ''' column or a missing row leaves "".
    ''' </summary>
    Public Function CR_fGetTipoContrClauAsseg(pCodTipoContr As String) As String

        On Error Resume Next

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT * FROM TIPCONTR WHERE "
        CR_fGetTipoContrClauAsseg = ""

        sSql = sSql & " cadCodDetAssunto = '" & Replace(pCodTipoContr, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        With rs

            If .EOF = False Then
                If Not VB6VariantMethods.IsNull6(.Fields("cadCodTipoContrTRCT").Value) Then
                    If .Fields("cadCodTipoContrTRCT").Value = "2" Then
                        CR_fGetTipoContrClauAsseg = "S"
                    ElseIf .Fields("cadCodTipoContrTRCT").Value = "3" Then
                        CR_fGetTipoContrClauAsseg = "N"
                    Else
                        CR_fGetTipoContrClauAsseg = ""
                    End If
                End If
            End If

        End With

        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Returns empTipoEmpresa for the company code, or "" when the row is missing or the column is
    ''' null. Errors are reported with the context "BuscaTipoEmpresa" and also yield "".
    ''' </summary>
    Public Function CR_fGetTipoEmpresa(pCodEmp As String) As String

        Dim sSql As String = ""
        Dim rs As ADODB.Recordset

        On Error GoTo L1


        CR_fGetTipoEmpresa = ""

        sSql = "SELECT * FROM EMPRESA WHERE empCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        With rs
            If .EOF Then
                CR_fGetTipoEmpresa = ""
            ElseIf VB6VariantMethods.IsNull6(.Fields("empTipoEmpresa").Value) Then
                CR_fGetTipoEmpresa = ""
            Else
                CR_fGetTipoEmpresa = .Fields("empTipoEmpresa").Value
            End If
        End With

L0:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Exit Function

L1:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaTipoEmpresa")
        CR_fGetTipoEmpresa = ""
        Resume L0

    End Function

    ''' <summary>
    ''' Returns the stored folha type plus one, so that 0 can mean "not found". For example, a
    ''' stored 0 returns 1 and a stored 2 returns 3, and callers must subtract 1 to get the stored
    ''' value.
    ''' </summary>
    Public Function CR_fGetTipoFolha(pEmp As String, pTpFol As String) As Short
        Dim sSql As String = ""


        On Error Resume Next

        CR_fGetTipoFolha = 0

        sSql = "SELECT * FROM TIPOFOLHA WHERE tflCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
        sSql = sSql & " AND tflCodFolha='" & Replace(pTpFol, "'", "''") & "'"

        With HSIS.BDConexao.Execute(sSql)
            If .EOF Then
                CR_fGetTipoFolha = 0
            Else
                CR_fGetTipoFolha = .Fields("tflTipoFolha").Value + 1
            End If
            .Close()
        End With

        sSql = ""

    End Function

    ''' <summary>
    ''' Returns 0 when the TIPOFOLHA row is missing or any step fails.
    ''' </summary>
    Public Function CR_f77GetTipoRegPrevFolha(pEmp As String, pTpFol As String) As Short
        Dim sSql As String = ""
        On Error Resume Next

        CR_f77GetTipoRegPrevFolha = 0

        sSql = "SELECT * FROM TIPOFOLHA WHERE tflCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
        sSql = sSql & " AND tflCodFolha='" & Replace(pTpFol, "'", "''") & "'"

        With HSIS.BDConexao.Execute(sSql)

            If .EOF Then
                CR_f77GetTipoRegPrevFolha = 0
            Else
                ' Prefixing "0" makes a string that is then converted to Short. A null field
                ' becomes "0", which gives 0, and a value of 3 becomes "03", which gives 3.
                CR_f77GetTipoRegPrevFolha = 0 & .Fields("tflRegPrev").Value
            End If
            .Close()

        End With

        sSql = ""

    End Function

    ''' <summary>
    ''' Uses the same TIPOFOLHA lookup and "0" prefix as the function above, but reads
    ''' tflESTpFolhaESocial.
    ''' </summary>
    Public Function CR_f77GetTipoFolhaESocial(pEmp As String, pTpFol As String) As Short
        Dim sSql As String = ""
        On Error Resume Next

        CR_f77GetTipoFolhaESocial = 0

        sSql = "SELECT * FROM TIPOFOLHA WHERE tflCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
        sSql = sSql & " AND tflCodFolha='" & Replace(pTpFol, "'", "''") & "'"

        With HSIS.BDConexao.Execute(sSql)

            If .EOF Then
                CR_f77GetTipoFolhaESocial = 0
            Else
                CR_f77GetTipoFolhaESocial = 0 & .Fields("tflESTpFolhaESocial").Value
            End If
            .Close()
        End With

        sSql = ""

    End Function
     
    ''' <summary>
    ''' Returns pesTipoPessoa as text, or "" when the person is missing or the query fails. The
    ''' ByRef argument is only read.
    ''' </summary>
    Public Function CR_fGetTipoPessoa(ByRef pCodPessoa As Integer) As String
        Dim sSql As String = ""

        On Error Resume Next

        CR_fGetTipoPessoa = ""

        sSql = "SELECT * FROM PESSOA_PESS WHERE pesCodPessoa = " & pCodPessoa

        With HSIS.BDConexao.Execute(sSql)
            If .EOF = False Then
                ' Concatenating with "" turns a null column into "" instead of raising an error.
                CR_fGetTipoPessoa = "" & .Fields("pesTipoPessoa").Value
            End If
            .Close()
        End With

        sSql = ""

    End Function

    ''' <summary>
    ''' Returns cadTipoSalESocial as an Integer. It returns 0 for a missing row or null column, and
    ''' also when CInt fails, because Resume Next skips the failed assignment.
    ''' </summary>
    Public Function CR_fGetTipoSalESocial(pCodTipoSAl As String) As Integer

        On Error Resume Next

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT * FROM TIPOSAL WHERE "
        CR_fGetTipoSalESocial = 0

        sSql = sSql & " cadCodDetAssunto = '" & Replace(pCodTipoSAl, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        With rs
            If .EOF = False Then
                If VB6VariantMethods.IsNull6(.Fields("cadTipoSalESocial").Value) Then
                    CR_fGetTipoSalESocial = 0
                Else
                    CR_fGetTipoSalESocial = CInt(.Fields("cadTipoSalESocial").Value)
                End If
            Else
                CR_fGetTipoSalESocial = 0
            End If
        End With

        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' A missing row returns "", but a null column assigns the number 0, which the String result
    ''' stores as "0". Callers therefore see different values for these two cases.
    ''' </summary>
    Public Function CR_fGetTipoSalHmlg(pCodTipoSAl As String) As String

        On Error Resume Next

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT * FROM TIPOSAL WHERE "
        CR_fGetTipoSalHmlg = ""

        sSql = sSql & " cadCodDetAssunto = '" & Replace(pCodTipoSAl, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        With rs
            If .EOF = False Then
                If VB6VariantMethods.IsNull6(.Fields("cadTipoSalHmlg").Value) Then
                    CR_fGetTipoSalHmlg = 0
                Else
                    CR_fGetTipoSalHmlg = .Fields("cadTipoSalHmlg").Value
                End If
            End If
        End With

        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Returns the report title rldDenominacao for the identifier/report pair, or "" when no row
    ''' matches. Errors are not reported; they only yield "".
    ''' </summary>
    Public Function CR_fGetTituloRel(pCodIdent As String, pCodRelat As String) As String

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = ""

        On Error GoTo L1

        CR_fGetTituloRel = ""

        sSql = "SELECT * FROM RELDOC_DETAL "
        sSql = sSql & " WHERE rldCodIdent = '" & Replace(pCodIdent, "'", "''") & "'"
        sSql = sSql & " AND  rldCodDetal = '" & Replace(pCodRelat, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        With rs
            If .EOF Then
            Else
                CR_fGetTituloRel = .Fields("rldDenominacao").Value
            End If
        End With

L0:
        If Not rs Is Nothing Then rs.Close()

        rs = Nothing

        Exit Function

L1:
        CR_fGetTituloRel = ""
        Resume L0

    End Function

    ''' <summary>
    ''' Returns the column title stored at position pResp for question type pTpQuestao, or "" when
    ''' there is none. The next two functions are identical except for the table queried.
    ''' </summary>
    Public Function CR_fGetTituloResp(pTpQuestao As Short, pResp As Short) As String
        Dim sSql As String = ""
        Dim rResp As ADODB.Recordset

        On Error GoTo L1

        sSql = "SELECT * FROM CRL_TPQUESTAOADM_TITCOL"
        sSql = sSql & " WHERE "
        sSql = sSql & " etcTipoQuestao = " & pTpQuestao
        sSql = sSql & " AND etcNroOrdem = " & pResp

        rResp = HSIS.BDConexao.Execute(sSql)

        With rResp

            If .EOF Then
                CR_fGetTituloResp = ""
            Else
                CR_fGetTituloResp = .Fields("etcTituloColuna").Value
            End If
        End With

L0:
        If Not rResp Is Nothing Then rResp.Close()
        rResp = Nothing

        Exit Function

L1:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Título Coluna")
        CR_fGetTituloResp = ""
        Resume L0


    End Function

    ''' <summary>
    ''' Uses the same lookup as CR_fGetTituloResp, against TRN_TPQUESTAOAVAL_TITCOL.
    ''' </summary>
    Public Function CR_fGetTituloRespAvalEfic(pTpQuestao As Short, pResp As Short) As String
        Dim sSql As String = ""
        Dim rResp As ADODB.Recordset

        On Error GoTo L1

        sSql = "SELECT * FROM TRN_TPQUESTAOAVAL_TITCOL"
        sSql = sSql & " WHERE "
        sSql = sSql & " etcTipoQuestao = " & pTpQuestao
        sSql = sSql & " AND etcNroOrdem = " & pResp

        rResp = HSIS.BDConexao.Execute(sSql)

        With rResp

            If .EOF Then
                CR_fGetTituloRespAvalEfic = ""
            Else
                CR_fGetTituloRespAvalEfic = .Fields("etcTituloColuna").Value
            End If
        End With

L0:
        If Not rResp Is Nothing Then rResp.Close()
        rResp = Nothing

        Exit Function

L1:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Título Coluna")
        CR_fGetTituloRespAvalEfic = ""
        Resume L0


    End Function

    ''' <summary>
    ''' Uses the same lookup as CR_fGetTituloResp, against RES_TPQUESTAO_TITCOL.
    ''' </summary>
    Public Function CR_fGetTituloRespEntrDesl(pTpQuestao As Short, pResp As Short) As String
        Dim sSql As String = ""
        Dim rResp As ADODB.Recordset

        On Error GoTo L1

        sSql = "SELECT * FROM RES_TPQUESTAO_TITCOL"
        sSql = sSql & " WHERE "
        sSql = sSql & " etcTipoQuestao = " & pTpQuestao
        sSql = sSql & " AND etcNroOrdem = " & pResp

        rResp = HSIS.BDConexao.Execute(sSql)

        With rResp

            If .EOF Then
                CR_fGetTituloRespEntrDesl = ""
            Else
                CR_fGetTituloRespEntrDesl = .Fields("etcTituloColuna").Value
            End If
        End With

L0:
        If Not rResp Is Nothing Then rResp.Close()
        rResp = Nothing

        Exit Function

L1:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Título Coluna")
        CR_fGetTituloRespEntrDesl = ""
        Resume L0


    End Function
     
    ''' <summary>
    ''' Joins the dependent type to its TPDPESOC entry through tdpESTpDepESocial and hands back that
    ''' entry's code and description in the two ByRef outputs.
    ''' </summary>
    Public Function CR_fGetTpDepESocial(pCodAssunto As String, ByRef pCodAssuntoRet As String, ByRef pDenominacaoRet As String) As Boolean

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = ""

        On Error GoTo L1

        ' The outputs are cleared first, so a caller sees "" in both when no row matches or the
        ' query fails.
        pCodAssuntoRet = ""
        pDenominacaoRet = ""

        sSql = "SELECT * FROM TIPO_DEPEND, TPDPESOC"
        sSql = sSql & " WHERE tdpTipoDepend='" & Replace(pCodAssunto, "'", "''") & "'"
        sSql = sSql & " AND tdpESTpDepESocial=cadCodDetAssunto"

        rs = HSIS.BDConexao.Execute(sSql)

        With rs

            If .EOF = False Then
                pCodAssuntoRet = "" & .Fields("cadCodDetAssunto").Value
                pDenominacaoRet = "" & .Fields("cadDenominacao").Value
            End If

        End With

L0:
        If Not rs Is Nothing Then rs.Close()

        rs = Nothing
        Exit Function

L1:
        ' Errors are dropped without a report; the outputs keep the "" set at the start.
        Resume L0

    End Function

    ''' <summary>
    ''' Returns the person's last situation as a two-character code. A missing row or a value of two
    ''' spaces gives "01". Any error gives "".
    ''' </summary>
    Public Function CR_fGetUltSitPessoa(pCodPessoa As Object) As String

        On Error GoTo L1

        Dim sSql As String
        Dim prst As ADODB.Recordset

        sSql = ""
        sSql = "SELECT * FROM MATRICULA_EXTERNA WHERE"
        ' pCodPessoa is an Object concatenated without quotes, so it must render as a number for
        ' the query to be valid.
        sSql = sSql & " mteCodPessoa=" & pCodPessoa
        prst = HSIS.BDConexao.Execute(sSql)

        If prst.EOF = False Then
            If prst.Fields("mteUltSituacao").Value = Space(2) Then
                CR_fGetUltSitPessoa = "01"
            Else
                ' The "0#" mask pads to two digits, so a numeric 5 becomes "05".
                CR_fGetUltSitPessoa = VB6Methods.Format6(prst.Fields("mteUltSituacao").Value, "0#", 0, 0)
            End If
        Else
            CR_fGetUltSitPessoa = "01" 'Deixo Ativo, caso nao tenha nenhum movimento
        End If

L0:
        If Not prst Is Nothing Then prst.Close()
        prst = Nothing
        Exit Function

L1:
        CR_fGetUltSitPessoa = ""
        Resume L0


    End Function

    ''' <summary>
    ''' Returns the access level of the user, looked up by the upper-cased code, or -1 when the user
    ''' is missing or the query fails.
    ''' </summary>
    Public Function CR_fGetUsrNivel(pUsrID As String) As Short
        Dim prst As ADODB.Recordset
        Dim sSql As String

        sSql = ""

        On Error Resume Next

        CR_fGetUsrNivel = -1

        sSql = "SELECT usrNvlAcesso FROM SIS_USUARIO WHERE "
        sSql = sSql & "usrCodigo = '" & Replace(UCase(pUsrID), "'", "''") & "'"

        prst = HSIS.BDConexao.Execute(sSql)

        With prst
            If .EOF = False Then
                CR_fGetUsrNivel = .Fields("usrNvlAcesso").Value
                ' Caches the level in the class field as well, only when a row was found. A miss
                ' leaves the field's earlier value untouched.
                mvarUsrNivel = .Fields("usrNvlAcesso").Value
            End If

            .Close()

        End With

        prst = Nothing

    End Function


    ''' <summary>
    ''' Runs the caller's SQL unchanged. Any returned row counts as an existing reference: a
    ''' critical message box naming pOnde is shown and True is returned.
    ''' </summary>
    Public Function CR_fNaoPodeDesabilitar(pSql As String, pOnde As String) As Boolean

        Dim rs As ADODB.Recordset


        On Error GoTo L1

        rs = HSIS.BDConexao.Execute(pSql)
        CR_fNaoPodeDesabilitar = False

        If rs.EOF = False Then
            VB6Methods.MsgBox6("Registro não pode ser desabilitado! Possui referência em outras tabelas!", vbCritical + vbOKOnly + vbDefaultButton1, "Onde: " & pOnde)
            CR_fNaoPodeDesabilitar = True
        End If

L0:
        If Not rs Is Nothing Then rs.Close()

        rs = Nothing

        Exit Function

L1:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verificação de Desabilitação")
        ' An error also returns True, so disabling is refused whenever the reference check could
        ' not be completed.
        CR_fNaoPodeDesabilitar = True
        Resume L0

    End Function

    ''' <summary>
    ''' Returns 0 when the caller's query finds no rows. When it finds a row, message 309 is shown
    ''' and the result is nonzero.
    ''' </summary>
    Public Function CR_fNaoPodeExcluir(pSql As String, pOnde As String) As Short

        Dim rs As ADODB.Recordset

        On Error GoTo L1

        rs = HSIS.BDConexao.Execute(pSql)
        CR_fNaoPodeExcluir = 0

        If rs.EOF = False Then
            oErr.CR_Msg(309, 16, "Onde: " & pOnde)
            ' Assigning True to the Short result stores -1, so a found reference and an error (see
            ' L1) both return -1. Only 0 lets a delete go ahead.
            CR_fNaoPodeExcluir = True
        End If

L0:
        If Not rs Is Nothing Then rs.Close()

        rs = Nothing

        Exit Function

L1:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verificação de Exclusão")
        CR_fNaoPodeExcluir = -1
        Resume L0

    End Function

    ''' <summary>
    ''' Computes the last character position of the cost-centre segment as start + length - 1. For
    ''' example, a start of 4 with 3 positions gives 6. It returns 0 when the segment is missing or
    ''' the query fails.
    ''' </summary>
    Public Function CR_fNroPosCCu(pNroParam As Short) As Short

        Dim rs As ADODB.Recordset
        Dim sSql As String

        sSql = ""

        On Error GoTo L1

        sSql = "SELECT * FROM ESTRUTURA_CENTRO_CUSTO "
        sSql = sSql & " WHERE escCentrCusNroSeql=" & pNroParam
        rs = HSIS.BDConexao.Execute(sSql)

        With rs
            If .EOF = True Then
                CR_fNroPosCCu = 0
            Else
                CR_fNroPosCCu = .Fields("escCentrCusPosInic").Value + (.Fields("escCentrCusQtdePos").Value - 1)
            End If
        End With

L0:
        If Not rs Is Nothing Then rs.Close()

        rs = Nothing
        Exit Function

L1:
        CR_fNroPosCCu = 0
        Resume L0

    End Function

    ''' <summary>
    ''' Applies the same end-position rule to the lotação segment; for example, a start of 1 with 2
    ''' positions gives 2.
    ''' </summary>
    Public Function CR_fNroPosLot(pNroParam As Short) As Short


        Dim rs As ADODB.Recordset
        Dim sSql As String
        sSql = ""

        On Error GoTo L1

        sSql = "SELECT * FROM ESTRUTURA_LOTACAO "
        sSql = sSql & " WHERE eslLotacaoNroSeql=" & pNroParam

        rs = HSIS.BDConexao.Execute(sSql)

        With rs
            If .EOF = True Then
                CR_fNroPosLot = 0
            Else
                CR_fNroPosLot = .Fields("eslLotacaoPosInic").Value + (.Fields("eslLotacaoQtdePos").Value - 1)
            End If
        End With

L0:
        If Not rs Is Nothing Then rs.Close()

        rs = Nothing
        Exit Function

L1:
        CR_fNroPosLot = 0
        Resume L0


    End Function

    ''' <summary>
    ''' Because of the descending sort, the first row holds the highest eslLotacaoNroSeql. That
    ''' number is returned, or 0 when the table is empty or the query fails.
    ''' </summary>
    Public Function CR_fNroQbrLot() As Short


        Dim rs As ADODB.Recordset
        Dim sSql As String
        sSql = ""

        On Error GoTo L1

        sSql = "SELECT * FROM ESTRUTURA_LOTACAO "
        sSql = sSql & " ORDER BY eslLotacaoNroSeql DESC"

        rs = HSIS.BDConexao.Execute(sSql)

        With rs
            If .EOF = True Then
                CR_fNroQbrLot = 0
            Else
                CR_fNroQbrLot = .Fields("eslLotacaoNroSeql").Value
            End If
        End With

L0:
        If Not rs Is Nothing Then rs.Close()

        rs = Nothing
        Exit Function

L1:
        CR_fNroQbrLot = 0
        Resume L0


    End Function

    ''' <summary>
    ''' Returns the trimmed parameter content for the company held in mvarCodEmpresa, the branch
    ''' pNroFilial and the parameter number pNroPar, or "" when no row matches. That company field
    ''' must be set before the call.
    ''' </summary>
    Public Function CR_fPesqPrFil(ByRef pNroFilial As Object, ByRef pNroPar As Short) As String
        Dim sSql As String
        Dim rs As ADODB.Recordset

        On Error GoTo L1

        sSql = "SELECT * FROM PARAMETRO_FILIAL "
        sSql = sSql & " WHERE parFilCodEmpresa = '" & Replace(mvarCodEmpresa, "'", "''") & "'"
        ' Val turns the Object branch number into a number. Text with no leading digits becomes 0
        ' and matches branch 0.
        sSql = sSql & " AND parFilNroFilial = " & Val(pNroFilial)
        sSql = sSql & " AND parFilNroSequencial= " & pNroPar
        rs = HSIS.BDConexao.Execute(sSql)

        With rs
            If .EOF = False Then
                CR_fPesqPrFil = Trim(.Fields("parFilConteudoParam").Value)
            Else
                CR_fPesqPrFil = ""
            End If
        End With

L0:
        If Not rs Is Nothing Then rs.Close()

        rs = Nothing
        Exit Function

L1:
        CR_fPesqPrFil = ""

        ' The reply to the error dialog decides what happens next. Retry runs the failing
        ' statement again (for example the Execute), Ignore continues after it with the result
        ' already "", and any other reply goes to cleanup.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Parâmetro de Filial")
            Case vbRetry
                ' If the retried statement fails again, control comes back to this handler, so the
                ' user can retry repeatedly.
                Resume
            Case vbIgnore
                Resume Next
        End Select

        Resume L0

    End Function

End Class
