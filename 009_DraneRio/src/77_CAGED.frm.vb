Partial Friend Class f77Caged40
    
    Inherits VBLibrary.VB6Form
    
    'Variável com o dataset da tabela Movimentacao de Empregos
    'Variável que contém a data de fim do período
    'Variável que contém o código da empresa Unificadora
    
    'ReDim para armazenar os códigos de empresa selecionados para processamento
    
    'ReDim para armazenar o código das filiais selecionadas para processamento
    
    'ReDim para armazenar o código das filiais que pertencem a Unificadora
    
    '------------------------------------------------------------------------
    'Verifica se há movimentação de transferências para Outros Estabelecimentos
    'para o Período Informado. Caso não existam transferências de saída, a correspondente
    'entrada não será incluída na tabela de Movimentação para o Ministério do Trabalho
    '------------------------------------------------------------------------
    Private Function fVerifTransf() As Short
        Dim sSql As String
        
        Dim IX As Short
        
        Dim RSTemp As ADODB.Recordset
        
        On Error GoTo TrataErro
        
        sSql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa="
        sSql = sSql & dsetmte.Fields("pesCodPessoa").Value
        
        'Caso tenha sido selecionado o processamento por empresa,
        'a criticação será feita com as Empresas e Filiais selecionadas
        If Me.chkProcUnif.Value = 0 Then
            ' Quotes in the company code are doubled. The branch number goes in unquoted as a
            ' number.
            sSql = sSql & " AND hmvCodEmpresa ='" & Replace(sCodEmp, "'", "''") & "' and hmvNroFilial = " & dsetmte.Fields("mteNroFilial").Value
        Else
            'Caso tenha sido selecionado o processamento por empresa unificadora
            
            'Armazena a Empresa Unificadora e filtra pelos seus demonstrativos
            sSql = sSql & " AND hmvCodEmpresa ='" & Replace(sCodEmpUnif, "'", "''") & "'"
            
            ' tbEmp, tbFil and tbFilUni are parallel arrays read from index 1. A match on company
            ' and branch maps the branch to its branch in the unifying company. With no match, no
            ' branch filter is added and every branch of that company is searched.
            For IX = 1 To VBLibrary.VB6ArrayMethods.UBound6(tbEmp, 1)
                If dsetmte.Fields("mteCodEmpresa").Value = tbEmp(IX) And dsetmte.Fields("mteNroFilial").Value = tbFil(IX) Then
                    sSql = sSql & " AND hmvNroFilial = " & tbFilUni(IX)
                End If
            Next IX
        End If
        
        ' The comparison is strict, so movements dated exactly on dtFim do not count.
        sSql = sSql & " AND hmvDataMovimentacao > " & oLib.CR_FormatData(dtFim, HSIS.BDClasse)
        sSql = sSql & " AND (hmvTipoMovimentacao ='CE' OR hmvTipoMovimentacao ='FE'"
        sSql = sSql & " Or hmvTipoMovimentacao ='IE' OR hmvTipoMovimentacao ='TE')"
        sSql = sSql & " ORDER BY hmvDataMovimentacao DESC"
        
        RSTemp = HSIS.BDConexao.Execute(sSql, , 0)
        
        ' Any entry movement of type CE, FE, IE or TE dated after the period end gives 0. No such
        ' movement gives 1, and an error gives -1.
        If Not RSTemp.EOF Then
            fVerifTransf = 0
        Else
            fVerifTransf = 1
        End If
        
TrataSaida:
        ' The recordset is Nothing when the error came before Execute, so Close is only called on
        ' an open one.
        If Not RSTemp Is Nothing Then
            RSTemp.Close()
        End If
        RSTemp = Nothing
        sSql = ""
        
        Exit Function
        
TrataErro:
        ' A result of 4 retries the failing statement and 5 skips it. Any other result returns -1
        ' and goes to cleanup.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verif. Transferência")
        Case 4
            Resume
        Case 5
            Resume Next
        End Select
        fVerifTransf = -1
        Resume TrataSaida
        
    End Function
    
    '------------------------------------------------------------------------
    'Verifica se a Filial Informada Irá Participar do Processamento
    '------------------------------------------------------------------------
    Private Function fVrfProcFil(pNroFilial As Short) As Short
        Dim sSql As String
        Dim SDSTemp As ADODB.Recordset
        
        On Error GoTo TrataErro
        
        ' The branch takes part unless parameter 35 exists and holds "N", ignoring case and
        ' surrounding spaces.
        fVrfProcFil = 1
        
        sSql = "SELECT * FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
        sSql = sSql & " AND parFilNroFilial = " & pNroFilial
        sSql = sSql & " AND parFilNroSequencial = 35"
        
        SDSTemp = HSIS.BDConexao.Execute(sSql, , 0)
        If Not SDSTemp.EOF Then
            If UCase(Trim(SDSTemp.Fields("parFilConteudoParam").Value)) = "N" Then
                fVrfProcFil = 0
            End If
        End If
        
TrataSaida:
        If Not SDSTemp Is Nothing Then
            Call SDSTemp.Close()
        End If
        SDSTemp = Nothing
        sSql = ""
        
        Exit Function
        
TrataErro:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verif. Partic. Filial")
        Case 4
            Resume
        Case 5
            Resume Next
        End Select
        fVrfProcFil = -1
        Resume TrataSaida
    End Function
    
    Private Sub chkGlobal_Click() Handles chkGlobal.Click
        ' Both options cannot be on together. The box just clicked is turned back off, and the
        ' earlier choice stays.
        If chkGlobal.Value = 1 And chkProcUnif.Value = 1 Then
            Call oErr.CR_Msg(561, 16, "Crítica")
            chkGlobal.Value = 0
            Exit Sub
        End If
    End Sub
    
    Private Sub chkProcUnif_Click() Handles chkProcUnif.Click
        If chkProcUnif.Value = 1 And chkGlobal.Value = 1 Then
            Call oErr.CR_Msg(561, 16, "Crítica")
            chkProcUnif.Value = 0
            Exit Sub
        End If
    End Sub
    
    Private Sub cmdDesmTodos_Click() Handles cmdDesmTodos.Click
        
        Dim IX As Short
        
        ' An empty list skips the loop.
        For IX = 0 To lstTpPes.ListCount - 1
            lstTpPes.Selected(IX) = False
        Next IX
        
    End Sub
    
End Class
