Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Module B_FiltrosNovo

    ''' <summary>
    ''' Rebuilds this workstation's rows in SIS_RESTRICAO_EFL_USR. It first inserts every
    ''' branch/department pair, then narrows the set by deleting what the user's profiles leave out.
    ''' The passes run department, then branch, then company. Every delete is scoped to the same
    ''' local company and station pair, so rows of other workstations are never touched.
    ''' </summary>
    Public Sub sMonta_Restricao_EFL_Novo(ByRef pFrm As VB6Form, ByRef pUsaRestricao As Boolean)

        Dim rsRestricao As ADODB.Recordset
        Dim iResp As Short
        Dim sRestricao, sSQL As String
        Dim sCodEmpresa, sNroFilial, sCodsLotacao As String
        On Error GoTo msg_erro

        sRestricao = ""
        sSQL = "INSERT INTO SIS_RESTRICAO_EFL_USR "

        sCodEmpresa = ""
        sNroFilial = ""
        sCodsLotacao = ""

        'Inicia Bara de Processamento
        pFrm.Enabled = False
        VB6Methods.DoEvents6()
        oErr.CR_ShowStaticMsg("Processando Restrição conforme o Perfis vinculados ao Usuário...")

        'Limpa tabela de restrições
        sLimpa_Restricao_EFL()

        'Montagem de todos os fundos de reserva de todas as Empresas/Filiais (Restricao)

        'Monta SQL para filtrar apenas as lotação da empresa e filial restrita
        sSQL = sSQL & "(CodEmpresaLocal, NroEstacaoLocal, CodEmpresa, NroFilial, CodLotacao)"
        sSQL = sSQL & "SELECT "
        ' The local company code and station number are written in as literals, so every inserted
        ' row carries this workstation's key, which all later DELETEs filter on.
        sSQL = sSQL & "'" & HSIS.CodEmpresa & "', " & CStr(HSIS.NroEstacao) & ", FILIAL.filCodEmpresa, FILIAL.filNroFilial, LOTACAO.lotCodlotacao"
        sSQL = sSQL & " FROM "
        sSQL = sSQL & "("
        sSQL = sSQL & "("
        sSQL = sSQL & "FILIAL INNER JOIN EMPRESA_DESCRITOR ON FILIAL.filCodEmpresa = EMPRESA_DESCRITOR.dcrCodEmpresa"
        sSQL = sSQL & ") "
        ' Departments come from the company named in the branch's descriptor (dcrCodEmpLotac), not
        ' from the branch itself. With no branch condition here, each branch is paired with every
        ' department of that company.
        sSQL = sSQL & "INNER JOIN LOTACAO ON EMPRESA_DESCRITOR.dcrCodEmpLotac = LOTACAO.lotCodEmpresa"
        sSQL = sSQL & ")"

        ' The full list is inserted before any restriction is checked, so users who skip the
        ' restriction below keep every combination.
        HSIS.BDConexao.Execute(sSQL)

        If pUsaRestricao Then

            ' Only users above level 0 get the deletes; level 0 keeps the full list.
            If HSIS.UsrNivel > 0 Then


                ' Types 0 to 3 share the same logic; any other value leaves the full list in
                ' place.
                Select Case oModObj.CR_TipoRestricao
                    Case 0, 1, 2, 3

                        'Monta SQL para filtrar apenas as lotação da empresa e filial restrita
                        sRestricao = " FROM "
                        sRestricao = sRestricao & "("
                        sRestricao = sRestricao & "("
                        sRestricao = sRestricao & "("
                        ' The INNER JOIN keeps only companies linked to a profile of this user.
                        ' The LEFT JOINs keep profile companies with no branch rows and branches
                        ' with no department rows, which is what lets the later passes tell the
                        ' three levels apart by NULL columns.
                        sRestricao = sRestricao & "SIS_USUARIO_PERFIL INNER JOIN SIS_PERFIL_EMPRESA ON SIS_USUARIO_PERFIL.CodPerfil = SIS_PERFIL_EMPRESA.CodPerfil"
                        sRestricao = sRestricao & ") "
                        sRestricao = sRestricao & "LEFT JOIN SIS_PERFIL_FILIAL ON SIS_PERFIL_EMPRESA.CodEmpresa = SIS_PERFIL_FILIAL.CodEmpresa"
                        sRestricao = sRestricao & " AND "
                        sRestricao = sRestricao & "SIS_PERFIL_EMPRESA.CodPerfil = SIS_PERFIL_FILIAL.CodPerfil"
                        sRestricao = sRestricao & ") "
                        sRestricao = sRestricao & "LEFT JOIN SIS_PERFIL_LOTACAO ON SIS_PERFIL_FILIAL.NroFilial = SIS_PERFIL_LOTACAO.NroFilial"
                        sRestricao = sRestricao & " AND "
                        sRestricao = sRestricao & "SIS_PERFIL_FILIAL.CodEmpresa = SIS_PERFIL_LOTACAO.CodEmpresa"
                        sRestricao = sRestricao & " AND "
                        sRestricao = sRestricao & "SIS_PERFIL_FILIAL.CodPerfil = SIS_PERFIL_LOTACAO.CodPerfil"
                        sRestricao = sRestricao & ") "

                        sRestricao = sRestricao & " WHERE "
                        ' Apostrophes in the user name are doubled, so the name stays one SQL
                        ' literal.
                        sRestricao = sRestricao & "SIS_USUARIO_PERFIL.CodUsuario = " & "'" & Replace(HSIS.UsrNome, "'", "''") & "'"

                        'Tabela Auxiliar
                        sSQL = "SELECT DISTINCT SIS_USUARIO_PERFIL.CodUsuario, "
                        sSQL = sSQL & "SIS_PERFIL_EMPRESA.CodEmpresa, SIS_PERFIL_FILIAL.NroFilial, SIS_PERFIL_LOTACAO.CodLotacao"
                        sSQL = sSQL & sRestricao
                        ' This pass reads only the profile rows that name a specific department.
                        sSQL = sSQL & " AND SIS_PERFIL_LOTACAO.NroFilial IS NOT NULL AND SIS_PERFIL_LOTACAO.CodLotacao IS NOT NULL"
                        rsRestricao = HSIS.BDConexao.Execute(sSQL, , 0)

                        sCodsLotacao = ""
                        sCodEmpresa = ""
                        sNroFilial = ""
                        ' With no rows, this level deletes nothing.
                        If Not rsRestricao.EOF Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            sCodEmpresa = rsRestricao.Fields("CodEmpresa").Value
                            'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            sNroFilial = rsRestricao.Fields("NroFilial").Value
                            Do While Not rsRestricao.EOF
                                'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                If sCodEmpresa <> rsRestricao.Fields("CodEmpresa").Value Or sNroFilial <> rsRestricao.Fields("NroFilial").Value Then
                                    ' Drops the trailing comma before the list is used. For rows A
                                    ' and B, "'A','B'," becomes "'A','B'".
                                    sCodsLotacao = Left(sCodsLotacao, VB6Methods.Len6(sCodsLotacao) - 1)
                                    sSQL = "DELETE FROM SIS_RESTRICAO_EFL_USR"
                                    sSQL = sSQL & " WHERE "
                                    sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.CodEmpresaLocal = '" & HSIS.CodEmpresa & "'"
                                    sSQL = sSQL & " AND "
                                    sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.NroEstacaoLocal = " & CStr(HSIS.NroEstacao)
                                    sSQL = sSQL & " AND "
                                    sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.CodEmpresa = '" & sCodEmpresa & "'"
                                    sSQL = sSQL & " AND "
                                    ' The branch number is written without quotes, matching how
                                    ' branch numbers are compared elsewhere in this routine.
                                    sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.NroFilial = " & sNroFilial
                                    sSQL = sSQL & " AND "
                                    sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.CodLotacao NOT IN (" & sCodsLotacao & ")"
                                    HSIS.BDConexao.Execute(sSQL)
                                    sCodsLotacao = ""

                                    'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    sCodEmpresa = rsRestricao.Fields("CodEmpresa").Value
                                    'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    sNroFilial = rsRestricao.Fields("NroFilial").Value
                                End If

                                'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                sCodsLotacao = sCodsLotacao & "'" & rsRestricao.Fields("CodLotacao").Value & "',"
                                rsRestricao.MoveNext()
                            Loop
                            ' Deletes only happen when the group changes, so the last
                            ' company/branch group collected by the loop is handled here.
                            sCodsLotacao = Left(sCodsLotacao, VB6Methods.Len6(sCodsLotacao) - 1)
                            'Delete lotações que já não estão no perfil (definições anteriores)
                            sSQL = "DELETE FROM SIS_RESTRICAO_EFL_USR"
                            sSQL = sSQL & " WHERE "
                            sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.CodEmpresaLocal = '" & HSIS.CodEmpresa & "'"
                            sSQL = sSQL & " AND "
                            sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.NroEstacaoLocal = " & CStr(HSIS.NroEstacao)
                            sSQL = sSQL & " AND "
                            sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.CodEmpresa = '" & sCodEmpresa & "'"
                            sSQL = sSQL & " AND "
                            sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.NroFilial = " & sNroFilial
                            sSQL = sSQL & " AND "
                            sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.CodLotacao NOT IN (" & sCodsLotacao & ")"

                            HSIS.BDConexao.Execute(sSQL)

                        End If

                        'Monta SQL para filtrar apenas as filial da empresa e filial restrita
                        sSQL = "SELECT DISTINCT SIS_USUARIO_PERFIL.CodUsuario, "
                        sSQL = sSQL & "SIS_PERFIL_EMPRESA.CodEmpresa, SIS_PERFIL_FILIAL.NroFilial"
                        sSQL = sSQL & sRestricao
                        ' This pass reads every profile branch, with or without a department
                        ' restriction, so a branch narrowed above is not deleted here.
                        sSQL = sSQL & " AND SIS_PERFIL_FILIAL.NroFilial IS NOT NULL"
                        If Not rsRestricao Is Nothing Then rsRestricao.Close()
                        rsRestricao = Nothing
                        rsRestricao = HSIS.BDConexao.Execute(sSQL, , 0)

                        sCodsLotacao = ""
                        sCodEmpresa = ""
                        sNroFilial = ""
                        If Not rsRestricao.EOF Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            sCodEmpresa = rsRestricao.Fields("CodEmpresa").Value
                            'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            sNroFilial = rsRestricao.Fields("NroFilial").Value
                            Do While Not rsRestricao.EOF
                                'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                If sCodEmpresa <> rsRestricao.Fields("CodEmpresa").Value Then
                                    sCodsLotacao = Left(sCodsLotacao, VB6Methods.Len6(sCodsLotacao) - 1)
                                    sSQL = "DELETE FROM SIS_RESTRICAO_EFL_USR"
                                    sSQL = sSQL & " WHERE "
                                    sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.CodEmpresaLocal = '" & HSIS.CodEmpresa & "'"
                                    sSQL = sSQL & " AND "
                                    sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.NroEstacaoLocal = " & CStr(HSIS.NroEstacao)
                                    sSQL = sSQL & " AND "
                                    sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.CodEmpresa = '" & sCodEmpresa & "'"
                                    sSQL = sSQL & " AND "
                                    ' The list variable holds branch numbers here, unquoted,
                                    ' instead of department codes.
                                    sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.NroFilial NOT IN (" & sCodsLotacao & ")"
                                    HSIS.BDConexao.Execute(sSQL)
                                    sCodsLotacao = ""

                                    'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    sCodEmpresa = rsRestricao.Fields("CodEmpresa").Value
                                    'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    sNroFilial = rsRestricao.Fields("NroFilial").Value
                                End If
                                'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                sCodsLotacao = sCodsLotacao & rsRestricao.Fields("NroFilial").Value & ","
                                rsRestricao.MoveNext()
                            Loop
                            sCodsLotacao = Left(sCodsLotacao, VB6Methods.Len6(sCodsLotacao) - 1)
                            'Delete Filial que já não está no perfil (definições anteriores)
                            sSQL = "DELETE FROM SIS_RESTRICAO_EFL_USR"
                            sSQL = sSQL & " WHERE "
                            sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.CodEmpresaLocal = '" & HSIS.CodEmpresa & "'"
                            sSQL = sSQL & " AND "
                            sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.NroEstacaoLocal = " & CStr(HSIS.NroEstacao)
                            sSQL = sSQL & " AND "
                            sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.CodEmpresa = '" & sCodEmpresa & "'"
                            sSQL = sSQL & " AND "
                            sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.NroFilial NOT IN (" & sCodsLotacao & ")"
                            HSIS.BDConexao.Execute(sSQL)
                        End If

                        'Monta SQL para filtrar apenas as Empresas do perfil do usuário
                        sSQL = "SELECT DISTINCT SIS_USUARIO_PERFIL.CodUsuario, SIS_PERFIL_EMPRESA.CodEmpresa"
                        ' No extra filter is added, so every company in any of the user's profiles
                        ' is listed whatever its branch rows. Rows of companies outside that list
                        ' are removed.
                        sSQL = sSQL & sRestricao
                        If Not rsRestricao Is Nothing Then rsRestricao.Close()
                        rsRestricao = Nothing
                        rsRestricao = HSIS.BDConexao.Execute(sSQL, , 0)

                        sCodsLotacao = ""
                        ' If the user has no profile companies, nothing is deleted at company
                        ' level.
                        If Not rsRestricao.EOF Then
                            Do While Not rsRestricao.EOF
                                'UPGRADE_WARNING: Couldn't resolve default property of object rsRestricao().Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                sCodsLotacao = sCodsLotacao & "'" & rsRestricao.Fields("CodEmpresa").Value & "',"
                                rsRestricao.MoveNext()
                            Loop
                            sCodsLotacao = Left(sCodsLotacao, VB6Methods.Len6(sCodsLotacao) - 1)
                            'Delete Empresa que já não está no perfil (definições anteriores)
                            sSQL = "DELETE FROM SIS_RESTRICAO_EFL_USR"
                            sSQL = sSQL & " WHERE "
                            sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.CodEmpresaLocal = '" & HSIS.CodEmpresa & "'"
                            sSQL = sSQL & " AND "
                            sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.NroEstacaoLocal = " & CStr(HSIS.NroEstacao)
                            sSQL = sSQL & " AND "
                            sSQL = sSQL & "SIS_RESTRICAO_EFL_USR.CodEmpresa NOT IN (" & sCodsLotacao & ")"
                            HSIS.BDConexao.Execute(sSQL)
                        End If

                End Select
            End If
        End If

L1:
        ' L1 is reached on both the normal and the error path, so the message is hidden and the
        ' form is re-enabled either way.
        oErr.CR_HideStaticMsg("")

        ' rsRestricao stays Nothing when no SELECT ran (no restriction, level 0 or another type)
        ' or when an error came first.
        If Not rsRestricao Is Nothing Then rsRestricao.Close()
        rsRestricao = Nothing

        oProgresso.CR_Termina()

        ' Pairs with disabling the form at the start; skipping L1 would leave the form locked.
        pFrm.Enabled = True

        Exit Sub

msg_erro:

        iResp = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "sMonta_Restricao_EFL_Novo - Linha: " & CStr(Erl), 0)

        ' A response of 5 resumes at the statement after the one that failed. Any other response
        ' goes to cleanup at L1.
        If iResp = 5 Then
            Resume Next
        End If
        Resume L1
        Resume


    End Sub

End Module
