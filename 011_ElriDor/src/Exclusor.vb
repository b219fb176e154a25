' Holds shared session state and database helpers: public fields and constants keep values such as
' the company name and code, and the functions query the ADO connection I_Db. CR_fInicializa needs
' I_sEmpNome and I_sCodEmp set first, since it refuses an empty name and copies the code into the
' P_Emp* settings. Each query helper builds SQL text, runs it on I_Db and closes the recordset at
' one exit label. The lookup functions catch errors and return a fallback value. The combo loaders
' append rows and then select the first entry.
Option Strict Off
Option Explicit On
Imports VBLibrary.VB6Methods

Module Exclusor
    Public E_fHouveExclusao As Boolean
    Public E_fLoginExistente As Boolean
    Public E_colCodPessoa As Integer
    Public E_colCandidato As Short
    Public E_colPesFisJur As Short
    Public E_colNroFilial As Short
    Public E_colNroMatric As Integer
    Public E_colPesFisCadastro As Short
    Public E_colCodAgrupMatr As String = ""
    Public E_colNomePessoa As String = ""
    Public E_colTpPesExt As String = ""
    Public E_colTipoPessoa As String = ""
    Public Const CT_NORMAL As Short = 0
    Public Const CT_INCLUSAO As Short = 1
    Public Const CT_TAB_VAZIA As Short = 2
    Public Const CT_SALVA As Short = 3
    Public Const CT_CANCELA As Short = 4
    Public RP_iTop As Short
    Public RP_iLeft As Short
    Public RP_iHeight As Short
    Public RP_iWidth As Short
    ''' <summary>
    ''' Bounds are upper indices, so vDiaSemana holds 9 entries (0–8), vdias 13 and I_vMeses 12
    ''' (0–11).
    ''' </summary>
    Public vDiaSemana(8) As String, vdias(12) As Short, I_vMeses(11) As String
    Public I_fGeraTrilha As Short
    Public I_vModulo(8) As String, I_sEmpNome As String = ""
    Public I_sCodEmp As String = ""
    Public I_sOperExec As String = ""
    ''' <summary>
    ''' Returns True only when the parameter rows were all read; every early exit leaves the result
    ''' False after showing a message through oErr or MsgBox6.
    ''' </summary>
    Public Function CR_fInicializa(ByVal pRunning As Short, ByVal pCommand As String, ByVal pNroModulo As Short) As Boolean
        On Error Resume Next
        Dim oPar As oParInic
        Dim vRetorno As Short

        CR_fInicializa = False
        ' Any nonzero pRunning counts as True, so the call stops here with message 5.
        If pRunning Then
            vRetorno = 5
            oErr.CR_Msg(vRetorno, vbCritical, "Inicialização")
            Exit Function
        End If
        ' I_sEmpNome must be filled before this call; an empty name gives message 504.
        If I_sEmpNome = "" Then
            'Empresa não informada!
            oErr.CR_Msg(504, vbCritical, "Inicialização")
            Exit Function
        End If
        'módulo
        oPar = New oParInic()
        With oPar
            .Conexao = I_Db
            .Abre()
            ' Retorno 1 is treated as an access failure (message 23), Retorno 2 as bad content;
            ' only 0 lets the reading loop run.
            If .Retorno = 1 Then    'erro de acesso
                vRetorno = 23
                oErr.CR_Msg(vRetorno, vbCritical, "Inicialização")
                Exit Function
            ElseIf .Retorno = 2 Then    'erro de conteudo
                Call MsgBox6("Erro nos Parâmetros de Inicialização!", MsgBoxStyle.Critical, "Inicialização")
                Exit Function
            End If
            'atualiza variaveis padrao
            Do While .Retorno = 0
                ' Parameter numbers not listed here are read and ignored. For most numbers,
                ' content "1" selects the shared code "000" and anything else the current company
                ' code, e.g. parameter 5 with "0" and I_sCodEmp "012" gives P_EmpPrest = "012".
                Select Case .NroParam
                    Case 1
                        If .Conteudo = "1" Then
                            P_EmpLotac = "000"
                        Else
                            P_EmpLotac = I_sCodEmp
                        End If
                    Case 2
                        If .Conteudo = "1" Then
                            P_EmpCCusto = "000"
                        Else
                            P_EmpCCusto = I_sCodEmp
                        End If
                    Case 3
                        If .Conteudo = "1" Then
                            P_EmpCargo = "000"
                        Else
                            P_EmpCargo = I_sCodEmp
                        End If
                        ' The salary table setting always follows the cargo setting, so parameter
                        ' 3 with "1" sets both to "000".
                        P_EmpTabSalar = P_EmpCargo
                    Case 4
                        If .Conteudo = "1" Then
                            P_EmpCurso = "000"
                        Else
                            P_EmpCurso = I_sCodEmp
                        End If
                    Case 5
                        If .Conteudo = "1" Then
                            P_EmpPrest = "000"
                        Else
                            P_EmpPrest = I_sCodEmp
                        End If
                    Case 6
                        If .Conteudo = "1" Then
                            P_EmpPlnContbl = "000"
                        Else
                            P_EmpPlnContbl = I_sCodEmp
                        End If
                    Case 7
                        If .Conteudo = "1" Then
                            p_EmpRubrica = "000"
                        Else
                            p_EmpRubrica = I_sCodEmp
                        End If
                    Case 8
                        If .Conteudo = "1" Then
                            P_EmpTpFolha = "000"
                        Else
                            P_EmpTpFolha = I_sCodEmp
                        End If
                    Case 9
                        If .Conteudo = "1" Then
                            P_EmpHorar = "000"
                        Else
                            P_EmpHorar = I_sCodEmp
                        End If
                    Case 10
                        If .Conteudo = "1" Then
                            P_EmpBenef = "000"
                        Else
                            P_EmpBenef = I_sCodEmp
                        End If
                    Case 11
                        ' Parameters 11 and 14 are copied as raw content instead of being mapped
                        ' to a company code.
                        P_InsCIPA = .Conteudo
                    Case 12
                        If .Conteudo = "1" Then
                            P_EmpEquip = "000"
                        Else
                            P_EmpEquip = I_sCodEmp
                        End If
                    Case 13
                        If .Conteudo = "1" Then
                            P_EmpExMed = "000"
                        Else
                            P_EmpExMed = I_sCodEmp
                        End If
                    Case 14
                        P_InsNumMatr = .Conteudo
                End Select
                ' Advances to the next row; the loop ends once Retorno becomes nonzero.
                .LeProximo()
            Loop
        End With
        ' Keeps the drive letter of I_sSisPath, e.g. "C:\Sis" gives "C:"; an empty path gives just
        ' ":".
        I_sDrive = Left(I_sSisPath, 1) & ":"
        CR_fInicializa = True
    End Function
    ''' <summary>
    ''' Returns the person's current situation as a two-digit code, "01" when nothing applies and ""
    ''' on any database error.
    ''' </summary>
    Public Function CR_fGetSitFuncPessoa(ByVal pCodpessoa As Long) As String
        On Error GoTo CR_ERR
        Dim Sql As String
        Dim Rst As ADODB.Recordset

        Sql = "SELECT * FROM SITUACAO_PESSOA WHERE"
        Sql = Sql & " sitCodPessoa=" & pCodpessoa
        ' Start dates are sorted newest first, so the first row read is the latest situation.
        Sql = Sql & " ORDER BY sitCodPessoa ASC, sitDataInicio DESC"
        Rst = I_Db.Execute(Sql)
        ' An open period (no end date) returns its own code padded by "0#", e.g. 5 becomes "05".
        If Not Rst.EOF Then
            If IsDBNull(Rst.Fields("sitDataFim").Value) Then
                CR_fGetSitFuncPessoa = Format6(Rst.Fields("sitCodSituacao").Value, "0#")
            Else
                ' Code 3 is returned as "03" whatever its end date.
                If Val(Rst.Fields("sitCodSituacao").Value) = 3 Then
                    CR_fGetSitFuncPessoa = "03"
                Else
                    ' Both dates become "yyyy/mm/dd" text so string order matches date order; a
                    ' period that ended before today falls back to "01", one ending today or later
                    ' keeps its code, e.g. code 2 ending yesterday gives "01".
                    If Format6(Rst.Fields("sitDataFim").Value, "yyyy/mm/dd") < Format6(Today, "yyyy/mm/dd") Then
                        CR_fGetSitFuncPessoa = "01"
                    Else
                        CR_fGetSitFuncPessoa = Format6(Rst.Fields("sitCodSituacao").Value, "0#")
                    End If
                End If
            End If
        Else
            ' A person with no situation rows is reported as "01".
            CR_fGetSitFuncPessoa = "01"
        End If
CR_FIM:
        ' Both the normal path and the error path reach this label; the check covers an error
        ' raised before Rst was assigned.
        If Not Rst Is Nothing Then
            Rst.Close()
        End If
        Rst = Nothing
        Exit Function
CR_ERR:
        CR_fGetSitFuncPessoa = ""
        Resume CR_FIM
    End Function
    ''' <summary>
    ''' Reads the cadDenominacao of the row whose cadCodDetAssunto equals pCodAssunto, using
    ''' pAssunto as the table name; returns "" when nothing matches or on error.
    ''' </summary>
    Public Function CR_fGetDescrCarac(ByRef pAssunto As String, ByRef pCodAssunto As String) As String
        On Error GoTo CR_ERR
        Dim Sql As String
        Dim Rst As ADODB.Recordset

        '04/09/2014 - Criei essa função para buscar a descrição de código de pessoa,
        'pois estava acontecendo que as descrições dos cargos por exemplo, não saiam no extrato
        'de pessoa, pois o código estava com uma formatação diferente e com o código sem a formatação,
        'o find não estava achando nada na coleção de objetos.

        Sql = "SELECT * FROM " & pAssunto
        CR_fGetDescrCarac = ""
        ' Single quotes in the code are doubled so the value stays one SQL string literal.
        Sql = Sql & " WHERE cadCodDetAssunto='" & Replace(pCodAssunto, "'", "''") & "'"
        Rst = I_Db.Execute(Sql)
        If Not Rst.EOF Then
            CR_fGetDescrCarac = Rst.Fields("cadDenominacao").Value
        End If

CR_FIM:
        If Not Rst Is Nothing Then
            Rst.Close()
        End If
        Rst = Nothing
        Exit Function

CR_ERR:
        CR_fGetDescrCarac = ""
        Resume CR_FIM
    End Function

    ''' <summary>
    ''' Centres the given form on the screen using its current size.
    ''' </summary>
    Public Sub CR_sCenterForm(ByRef pForm As VBLibrary.VB6Form)
        On Error Resume Next
        pForm.Top = (VisualBasic6_Support.Screen6.Height - pForm.Height) / 2
        pForm.Left = (VisualBasic6_Support.Screen6.Width - pForm.Width) / 2
    End Sub
    ''' <summary>
    ''' Returns the lowest external registration number matching the filters, 1 when none match and
    ''' -1 on a database error.
    ''' </summary>
    Public Function CR_fGetMatrInicial(ByVal pEmp As String,
                                   ByVal pFilCh As Short,
                                   ByVal pFilial As Short,
                                   ByVal pCdAgr As String,
                                   ByVal pCand As Short,
                                   ByVal pDemit As Boolean) As Integer
        On Error GoTo CR_Err
        Dim Sql As String
        Dim Rst As ADODB.Recordset

        ' An aggregate without GROUP BY yields one row even when nothing matches, with M as NULL,
        ' so the NULL test below covers the empty case.
        Sql = "SELECT Min(mteNroMatrExterno) as M FROM MATRICULA_EXTERNA "
        Sql = Sql & " WHERE mteCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        Sql = Sql & " AND mteNroFilialChave = " & pFilCh
        ' A branch of zero or less means no filter on mteNroFilial.
        If pFilial > 0 Then
            Sql = Sql & " AND mteNroFilial = " & pFilial
        End If
        Sql = Sql & " AND mteCodAgrupMatr = '" & Replace(pCdAgr, "'", "''") & "'"
        Sql = Sql & " AND mteCandidato =" & pCand
        ' When pDemit is False, rows whose mteUltSituacao is '3' are left out.
        If pDemit = False Then
            Sql = Sql & " AND mteUltSituacao<>'3'"
        End If
        Rst = I_Db.Execute(Sql)
        If Rst.EOF Then
            CR_fGetMatrInicial = 1
        ElseIf IsDBNull(Rst.Fields("M").Value) Then
            CR_fGetMatrInicial = 1
        Else
            CR_fGetMatrInicial = Rst.Fields("M").Value
        End If
CR_FIM:
        If Not Rst Is Nothing Then
            Rst.Close()
        End If
        Rst = Nothing
        Exit Function
CR_Err:
        CR_fGetMatrInicial = -1
        Resume CR_FIM
    End Function

    ''' <summary>
    ''' Fills the combo with "code-denominação" items from TIPO_PESSOA, appended to whatever it
    ''' already holds.
    ''' </summary>
    Public Sub CR_sCarregaTpPess(ByRef pCbTpPess As VBLibrary.VB6ComboBox,
                                ByRef pModo As Short)
        Dim Sql As String
        Dim Rst As ADODB.Recordset
        Dim vLin As Short

        On Error Resume Next
        Sql = ""
        ' Modes pair up by filter: 0/1 only tppTipoFisJur = 1, 2/3 every type, 4/5 also
        ' tppPesFisCadastro = 1.
        Select Case pModo
            Case 0, 1
                Sql = "SELECT * FROM TIPO_PESSOA WHERE tppTipoFisJur = 1"
            Case 2, 3
                Sql = "SELECT * FROM TIPO_PESSOA"
            Case 4, 5
                Sql = "SELECT * FROM TIPO_PESSOA WHERE tppTipoFisJur = 1 and tppPesFisCadastro = 1"
        End Select
        Rst = I_Db.Execute(Sql)
        If Not Rst.EOF Then
            If (pModo = 1) Or (pModo = 3) Or (pModo = 5) Then
                pCbTpPess.AddItem("TODOS", -1)
            End If
            vLin = 0
            Do While Rst.EOF = False
                pCbTpPess.AddItem(Rst.Fields("tppCodTipoPessoa").Value & "-" & Rst.Fields("tppDenominacao").Value, -1)
                vLin = vLin + 1
                Rst.MoveNext()
            Loop
            ' Runs only when rows were found, so an empty table leaves the combo's selection
            ' unchanged.
            pCbTpPess.ListIndex = 0
        End If
        If Not Rst Is Nothing Then
            Rst.Close()
        End If
        Rst = Nothing
    End Sub
    ''' <summary>
    ''' Loads the branch numbers of company I_sCodEmp into the combo, ordered ascending.
    ''' </summary>
    Public Sub CR_sCarregaFiliais(ByRef pCbFil As VBLibrary.VB6ComboBox,
                                 ByVal pModo As Short)
        Dim Sql As String
        Dim Rst As ADODB.Recordset

        On Error Resume Next
        Sql = ""
        ' User levels 0 and 1 see every branch of the company; other levels see only branches
        ' linked to HDIC.UsrID in SIS_PERFIL_FILIAL.
        If (I_iUsrNivel = 0) Or (I_iUsrNivel = 1) Then
            Sql = "SELECT filNroFilial FROM FILIAL"
            Sql = Sql & " WHERE filCodEmpresa = '" & Replace(I_sCodEmp, "'", "''") & "'"
        Else
            Sql = "SELECT filNroFilial FROM SIS_PERFIL_FILIAL,FILIAL"
            Sql = Sql & " WHERE CodEmpresa = filCodEmpresa"
            Sql = Sql & " AND NroFilial = filNroFilial"
            Sql = Sql & " AND CodEmpresa = '" & Replace(I_sCodEmp, "'", "''") & "'"
            Sql = Sql & " AND UsrCodigo = '" & Replace(HDIC.UsrID, "'", "''") & "'"
        End If
        Sql = Sql & " ORDER BY filNroFilial ASC"
        Rst = I_Db.Execute(Sql)
        ' With no branches, message 149 is shown and the combo is left as it was.
        If Rst.EOF = True Then
            oErr.CR_Msg(149, vbCritical, "Filiais")
        Else
            ' Mode 1 puts "TODAS" before the branch numbers and it becomes the selected entry.
            If pModo = 1 Then
                pCbFil.AddItem("TODAS", -1)
            End If
            Do While Rst.EOF = False
                pCbFil.AddItem(oLib.CR_fAjustaDireita(Rst.Fields("filNroFilial").Value, 4, ""), -1)
                Rst.MoveNext()
            Loop
            pCbFil.ListIndex = 0
        End If
        If Not Rst Is Nothing Then
            Rst.Close()
        End If
        Rst = Nothing
    End Sub

    '//- Verifica a existência de uma tabela no DB -//
    '--------------------------------------------------------------
    Public Function CR_fExisteTabela(ByRef pNomeTabela As String) As Boolean
        ' Treats a successful SELECT on the named table as proof that it exists; the rows
        ' themselves are never read.
        On Error GoTo CR_ERR
        Dim sSql As String
        Dim Rst As ADODB.Recordset

        sSql = "SELECT *"
        sSql = sSql & " FROM "
        sSql = sSql & pNomeTabela
        Rst = I_Db.Execute(sSql)
        CR_fExisteTabela = True

CR_FIM:
        If Not Rst Is Nothing Then
            Rst.Close()
        End If
        Rst = Nothing
        Exit Function

CR_ERR:
        ' Any failure of the query, whatever the cause, is reported as a missing table.
        CR_fExisteTabela = False
        Resume CR_FIM
    End Function

End Module
