Partial Class o77CRLib

 ''' <summary>
 ''' The pfiDeficFisico = 1 test sits in the WHERE clause, so the existence of any row is the whole
 ''' answer.
 ''' </summary>
 Function CR_fSePessDeficFisico(ByVal pCodPessoa As Integer) As Short
     Dim oRs As ADODB.Recordset
     Dim sSql As String = ""
     On Error GoTo L1
     Dim iRetorno As Short = 0
     
     sSql = "SELECT pfiDeficFisico FROM PESSOA_FISICA "
     sSql = sSql & " WHERE pfiCodPessoa = " & pCodPessoa
     sSql = sSql & " AND pfiDeficFisico =1 "
     
     oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
     If Not oRs.EOF Then
         iRetorno = 1
     End If
     
     CR_fSePessDeficFisico = iRetorno
     
L0: 
     ' When the error path arrives before Execute has assigned oRs, it is still Nothing, so Close
     ' is skipped.
     If Not oRs Is Nothing Then
         oRs.Close()
     End If
     oRs = Nothing
     sSql = ""
     
     Exit Function
    
L1: 
     
     Call CR77Lib.oErr.CR_TrataErros(Err().Number, ErrorToString(), 0, "Verifica DeficFisico")
     ' -1 lets callers tell a failed lookup apart from 0, meaning no match.
     CR_fSePessDeficFisico = -1
     Resume L0
     
 End Function
 
 Function CR_fSePessTemAfast(ByVal pCodPessoa As Integer, ByVal pDataI As Object, ByVal pDataF As Object) As Short
     Dim oRs As ADODB.Recordset
     Dim sSql As String = ""
     On Error GoTo L1
     Dim iRetorno As Short = 0
     
     'Abril/2003
     sSql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
     sSql = sSql & " hafCodPessoa=" & pCodPessoa
     ' Dates go through CR_FormatData with the connection's BDClasse so the literal suits that
     ' database.
     sSql = sSql & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(pDataF, CR77LibLogin.HSIS.BDClasse)
     sSql = sSql & " AND (hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(pDataI, CR77LibLogin.HSIS.BDClasse)
     ' A leave overlaps pDataI..pDataF when it starts by pDataF and returns on or after pDataI, or
     ' has no return yet. For example, a leave from day 10 to 20 against range 15..30 gives 10 <=
     ' 30 and 20 >= 15, so the result is 1.
     sSql = sSql & " OR hafDataRetorno is Null)"
     sSql = sSql & " ORDER BY hafDataInicioAfast ASC"
     
     oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
     If Not oRs.EOF Then
         iRetorno = 1
     End If
     
     CR_fSePessTemAfast = iRetorno
     
L0: 
     If Not oRs Is Nothing Then
         oRs.Close()
     End If
     oRs = Nothing
     sSql = ""
     
     
     Exit Function
    
L1: 
     
     Call CR77Lib.oErr.CR_TrataErros(Err().Number, ErrorToString(), 0, "Verifica Afastamento")
     CR_fSePessTemAfast = -1
     Resume L0
     
 End Function

 Function CR_f77SePessTemAfast(ByVal pCodPessoa As Integer, ByVal pDataI As Object, ByVal pDataF As Object, ByRef pTpAfast As String, ByRef pDenAfast As String) As Short
     Dim oRs As ADODB.Recordset
     Dim sSql As String = ""
     On Error GoTo L1
     ' The ByRef outputs are cleared first, so callers see empty strings on no match or on error.
     pTpAfast = ""
     pDenAfast = ""
     Dim iRetorno As Short = 0
     
     'Abril/2003
     sSql = "SELECT * FROM HIST_AFASTAMENTO, TIPO_AFASTAMENTO WHERE"
     sSql = sSql & " hafCodPessoa=" & pCodPessoa
     sSql = sSql & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(pDataF, CR77LibLogin.HSIS.BDClasse)
     sSql = sSql & " AND (hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(pDataI, CR77LibLogin.HSIS.BDClasse)
     sSql = sSql & " OR hafDataRetorno is Null)"
     sSql = sSql & " AND hafTipoAfastamento = tafTipoAfastamento"
     ' Ascending order means the type and denomination returned belong to the earliest-starting
     ' overlapping leave.
     sSql = sSql & " ORDER BY hafDataInicioAfast ASC"
     
     oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
     If Not oRs.EOF Then
         iRetorno = 1
         pTpAfast = oRs.Fields("hafTipoAfastamento").Value
         pDenAfast = oRs.Fields("tafDenominacao").Value
     End If
     
     CR_f77SePessTemAfast = iRetorno
     
L0: 
     If Not oRs Is Nothing Then
         oRs.Close()
     End If
     oRs = Nothing
     sSql = ""
     
     
     Exit Function
    
L1: 
     
     Call CR77Lib.oErr.CR_TrataErros(Err().Number, ErrorToString(), 0, "Verifica Afastamento")
     CR_f77SePessTemAfast = -1
     Resume L0
     
 End Function

 'Verifica se pessoa teve afast com estabil. junto com este afast.
 '(CR28Jan2009) TTS 22122: Incluido parametro para verificar o Tipo de Estabilidade
 '              Alterado filtro do afastamento pela instrução da estabilidade.
 
 Function CR_fSePessTemAfastEstabInf(ByVal pCodPessoa As Integer, ByVal pTipoAfastamento As String, ByVal pData As Object) As Boolean
     Dim oRs As ADODB.Recordset
     Dim sSql As String = ""
     On Error GoTo L1
     
     ' This tests one date only: a leave of the given type that started on or before pData and is
     ' still open or returns on or after it.
     CR_fSePessTemAfastEstabInf = False
     
     sSql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
     sSql = sSql & " hafCodPessoa=" & pCodPessoa
     sSql = sSql & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(pData, CR77LibLogin.HSIS.BDClasse)
     ' Single quotes in the type are doubled so the value stays inside its string literal.
     sSql = sSql & " AND hafTipoAfastamento = '" & Replace(pTipoAfastamento, "'", "''") & "'"
         
     sSql = sSql & " AND (hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(pData, CR77LibLogin.HSIS.BDClasse)
     sSql = sSql & " OR hafDataRetorno is Null)"
     sSql = sSql & " ORDER BY hafDataInicioAfast DESC"
     
     oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
     If Not oRs.EOF Then
         CR_fSePessTemAfastEstabInf = True
     End If
     
L0: 
     If Not oRs Is Nothing Then
         oRs.Close()
     End If
     oRs = Nothing
     sSql = ""
     Exit Function
     
L1: 
     Call CR77Lib.oErr.CR_TrataErros(Err().Number, ErrorToString(), 0, "Verifica Afastamento/Estabilidade")
     
     ' An error yields False, the same as no match.
     CR_fSePessTemAfastEstabInf = False
     Resume L0
     
 End Function
 
End Class
