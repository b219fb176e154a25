' Maps rows of ESO_S1280_INFO_COMPL_PERIODIC, identified by generation date, time, company,
' competence and branch, onto properties, and reads, checks, inserts, updates and deletes them
' over an ADODB connection. Callers assign BDConexao and BDClasse, fill the key properties, then
' either call MontaSet and LeProximo to walk matching rows or call BuscaChave and then Salva to
' write one. Each statement is built as text with typed markers, passed to oSQL.CR_Traduz, and
' only the returned CR_SQLGerado is executed. Most methods report through Retorno (0 done, 1 no
' row, 2 error) and show errors through oErr.CR_ExibeErros instead of raising them.
Imports VBLibrary

Friend Class o77EsoS1280InfCplPer
Implements IDisposable

Private Const ctObj As String = "o77EsoS1280InfCplPer"

''' <summary>
''' Result of the last BuscaChave: True when a row with the current key was found. Salva uses it to
''' choose between INSERT and UPDATE.
''' </summary>
Private mChaveExiste As Boolean
''' <summary>
''' True only after a BuscaChave that completed without error. Salva refuses to run while it is
''' False, so BuscaChave must be called first.
''' </summary>
Private mBuscaChave  As Boolean
Private mCnx         As ADODB.Connection
Private mDSet        As ADODB.Recordset
''' <summary>
''' Outcome code read through Retorno: 0 after a successful load or write, 1 when no row is
''' available, 2 on any error.
''' </summary>
Private mRetorno     As Short
''' <summary>
''' When False, MontaSet also filters by NroFilial and cnpjOpPortuario, and BuscaChave also filters
''' by cnpjOpPortuario. Assigning BDConexao sets it to True.
''' </summary>
Private mTotalSet    As Boolean
Private mOrdemSet    As Short
''' <summary>
''' Starts at -1 in New, which MontaSet, BuscaChave and VerifExistenciaRecAnterior reject with error
''' 1020. It is set through BDClasse, and VerifExistenciaRecAnterior checks it against 1.
''' </summary>
Private mTipoBanco   As Short

''' <summary>
''' Declared as Object so it can hold either the date read from the database or "" when that column
''' is NULL. Salva writes NULL when the trimmed value is empty.
''' </summary>
Private mDataGeracao    As Object
Private mHoraGeracao    As String
Private mCodEmpresa    As String
Private mCompetencia    As Integer
Private mNroFilial    As Short
Private mIndExportacao    As String
Private mExportado    As String
Private mEvento    As String
Private mversao    As String
Private midEvento    As String
Private mindRetificacao    As Short
Private mnrRecibo    As String
Private mindApuracao    As Short
Private mperApuracao    As String
Private mtpAmb    As Short
Private mprocEmi    As Short
Private mverProc    As String
Private mtpInscricao    As Short
Private mnrInscricao    As String
Private mindSubstPatr    As Short
Private mpercRedContrib    As Double
Private mcnpjOpPortuario    As String
Private mindSubstPatrOpPort    As Short
Private mpercRedContribOpPort    As Double
Private mfatorMes    As Double
Private mfator13    As Double
Private mnrReciboRetorno    As String

Public Property DataGeracao() As Object
        Get
                DataGeracao = mDataGeracao
        End Get
        Set(ByVal i_DataGeracao As Object)
                mDataGeracao = i_DataGeracao
        End Set
End Property
Public Property HoraGeracao() As String
        Get
                HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal i_HoraGeracao As String)
                mHoraGeracao = i_HoraGeracao
        End Set
End Property
Public Property CodEmpresa() As String
        Get
                CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal i_CodEmpresa As String)
                mCodEmpresa = i_CodEmpresa
        End Set
End Property
Public Property Competencia() As Integer
        Get
                Competencia = mCompetencia
        End Get
        Set(ByVal i_Competencia As Integer)
                mCompetencia = i_Competencia
        End Set
End Property
Public Property NroFilial() As Short
        Get
                NroFilial = mNroFilial
        End Get
        Set(ByVal i_NroFilial As Short)
                mNroFilial = i_NroFilial
        End Set
End Property
Public Property IndExportacao() As String
        Get
                IndExportacao = mIndExportacao
        End Get
        Set(ByVal i_IndExportacao As String)
                mIndExportacao = i_IndExportacao
        End Set
End Property
Public Property Exportado() As String
        Get
                Exportado = mExportado
        End Get
        Set(ByVal i_Exportado As String)
                mExportado = i_Exportado
        End Set
End Property
Public Property Evento() As String
        Get
                Evento = mEvento
        End Get
        Set(ByVal i_Evento As String)
                mEvento = i_Evento
        End Set
End Property
Public Property versao() As String
        Get
                versao = mversao
        End Get
        Set(ByVal i_versao As String)
                mversao = i_versao
        End Set
End Property
Public Property idEvento() As String
        Get
                idEvento = midEvento
        End Get
        Set(ByVal i_idEvento As String)
                midEvento = i_idEvento
        End Set
End Property
Public Property indRetificacao() As Short
        Get
                indRetificacao = mindRetificacao
        End Get
        Set(ByVal i_indRetificacao As Short)
                mindRetificacao = i_indRetificacao
        End Set
End Property
Public Property nrRecibo() As String
        Get
                nrRecibo = mnrRecibo
        End Get
        Set(ByVal i_nrRecibo As String)
                mnrRecibo = i_nrRecibo
        End Set
End Property
Public Property indApuracao() As Short
        Get
                indApuracao = mindApuracao
        End Get
        Set(ByVal i_indApuracao As Short)
                mindApuracao = i_indApuracao
        End Set
End Property
Public Property perApuracao() As String
        Get
                perApuracao = mperApuracao
        End Get
        Set(ByVal i_perApuracao As String)
                mperApuracao = i_perApuracao
        End Set
End Property
Public Property tpAmb() As Short
        Get
                tpAmb = mtpAmb
        End Get
        Set(ByVal i_tpAmb As Short)
                mtpAmb = i_tpAmb
        End Set
End Property
Public Property procEmi() As Short
        Get
                procEmi = mprocEmi
        End Get
        Set(ByVal i_procEmi As Short)
                mprocEmi = i_procEmi
        End Set
End Property
Public Property verProc() As String
        Get
                verProc = mverProc
        End Get
        Set(ByVal i_verProc As String)
                mverProc = i_verProc
        End Set
End Property
Public Property tpInscricao() As Short
        Get
                tpInscricao = mtpInscricao
        End Get
        Set(ByVal i_tpInscricao As Short)
                mtpInscricao = i_tpInscricao
        End Set
End Property
Public Property nrInscricao() As String
        Get
                nrInscricao = mnrInscricao
        End Get
        Set(ByVal i_nrInscricao As String)
                mnrInscricao = i_nrInscricao
        End Set
End Property
Public Property indSubstPatr() As Short
        Get
                indSubstPatr = mindSubstPatr
        End Get
        Set(ByVal i_indSubstPatr As Short)
                mindSubstPatr = i_indSubstPatr
        End Set
End Property
Public Property percRedContrib() As Double
        Get
                percRedContrib = mpercRedContrib
        End Get
        Set(ByVal i_percRedContrib As Double)
                mpercRedContrib = i_percRedContrib
        End Set
End Property
Public Property cnpjOpPortuario() As String
        Get
                cnpjOpPortuario = mcnpjOpPortuario
        End Get
        Set(ByVal i_cnpjOpPortuario As String)
                mcnpjOpPortuario = i_cnpjOpPortuario
        End Set
End Property
Public Property indSubstPatrOpPort() As Short
        Get
                indSubstPatrOpPort = mindSubstPatrOpPort
        End Get
        Set(ByVal i_indSubstPatrOpPort As Short)
                mindSubstPatrOpPort = i_indSubstPatrOpPort
        End Set
End Property
Public Property percRedContribOpPort() As Double
        Get
                percRedContribOpPort = mpercRedContribOpPort
        End Get
        Set(ByVal i_percRedContribOpPort As Double)
                mpercRedContribOpPort = i_percRedContribOpPort
        End Set
End Property
Public Property fatorMes() As Double
        Get
                fatorMes = mfatorMes
        End Get
        Set(ByVal i_fatorMes As Double)
                mfatorMes = i_fatorMes
        End Set
End Property
Public Property fator13() As Double
        Get
                fator13 = mfator13
        End Get
        Set(ByVal i_fator13 As Double)
                mfator13 = i_fator13
        End Set
End Property
Public Property nrReciboRetorno() As String
        Get
                nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal i_nrReciboRetorno As String)
                mnrReciboRetorno = i_nrReciboRetorno
        End Set
End Property
       
Public Property BDConexao() As ADODB.Connection
        Get
                BDConexao = mCnx
        End Get
        Set(ByVal pnewCnx As ADODB.Connection)
                ' The setter stores the caller's connection and turns mTotalSet on. A caller that
                ' wants branch filtering must set TotalSet = False after assigning the connection,
                ' not before.
                mCnx = New ADODB.Connection
                mCnx = pnewCnx
                mTotalSet = True
        End Set
End Property
''' <summary>
''' Only MontaSet, Salva, sMoveDados, Exclui and LeProximo update this. BuscaChave and
''' VerifExistenciaRecAnterior report through their return values only.
''' </summary>
Public ReadOnly Property Retorno() As Short
        Get
                Retorno = mRetorno
        End Get
End Property
Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal pTotalSet As Boolean)
                mTotalSet = pTotalSet
        End Set
End Property
Public WriteOnly Property BDClasse() As Short
        Set(ByVal pTipoBanco As Short)
                mTipoBanco = pTipoBanco
        End Set
End Property
Public WriteOnly Property OrdemSet() As Short
        Set(ByVal pOrdemSet As Short)
                mOrdemSet = pOrdemSet
        End Set
End Property
''' <summary>
''' Opens mDSet on the rows matching the current key and loads the first one into the properties
''' through sMoveDados. Later rows are reached with LeProximo.
''' </summary>
Public Sub MontaSet()

Dim sSql As String

        On Error GoTo TrataErro
        
        sSql = ""

        ' Guards run before the old recordset is released, so a failed precondition leaves any
        ' previously opened mDSet untouched.
        If mCnx Is Nothing Then
                oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
                mRetorno = 2
                Exit Sub
        End If
        
        If mTipoBanco = -1 Then
                oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
                mRetorno = 2
                Exit Sub
        End If
        
        ' The previous recordset is closed and replaced before every query, so LeProximo always
        ' walks the latest result.
        FechaRecordset(mDSet)
        mDSet = Nothing
        mDSet = New ADODB.Recordset
        
        sSql = "SELECT * FROM ESO_S1280_INFO_COMPL_PERIODIC"
        
        sSql = sSql & " WHERE "


        ' The markers follow the value type: @ before the date, $[...] around text, % before
        ' integers and # before doubles. oSQL.CR_Traduz turns them into the final SQL.
        sSql = sSql & " DataGeracao = @" & Me.DataGeracao
        sSql = sSql & " AND HoraGeracao =$[" & Me.HoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & Me.CodEmpresa & "]"
       sSql = sSql & " AND Competencia = %" & Me.Competencia
       ' gAbrirSomenteEvento is a one-shot global. It narrows this query to idEvento and is then
       ' cleared. If idEvento is empty, the flag is neither used nor cleared, so it remains set
       ' for the next call.
       If gAbrirSomenteEvento = True And Me.idEvento <> "" Then
            sSql = sSql & " AND Idevento =$[" & Me.idEvento & "]"
            gAbrirSomenteEvento = False
       End If
        
        ' With TotalSet True, every branch and port operator matching the other key fields is
        ' returned. For example, NroFilial 3 is ignored and rows for branches 1 and 2 both come
        ' back.
        If mTotalSet = False Then
                sSql = sSql & " AND NroFilial = %" & Me.NroFilial
               sSql = sSql & " AND cnpjOpPortuario =$[" & Me.cnpjOpPortuario & "]"
        End If

        ' A translation failure shows both the error message and the generated text, then stops
        ' with Retorno 2 without executing anything.
        With oSQL
                If Not .CR_Traduz(sSql, False) Then
                        oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                        mRetorno = 2
                        Exit Sub
                End If
        
                mDSet = mCnx.Execute(.CR_SQLGerado, , 0)
        End With
        
        ' An empty result gives Retorno 1 and leaves the properties holding the caller's key
        ' values, since sMoveDados is not called.
        If mDSet.EOF Then
                mRetorno = 1
                Exit Sub
        End If
        
        ' sMoveDados sets Retorno to 0 on success or 2 if reading a field fails.
        Call sMoveDados()
        Exit Sub
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2

End Sub
''' <summary>
''' Tests whether a row exists for the full key and records the answer in mChaveExiste for Salva. It
''' returns False both when no row exists and on any error; mBuscaChave tells the two cases apart.
''' </summary>
Public Function BuscaChave() As Boolean

Dim sSql As String
Dim RS   As ADODB.Recordset

        On Error GoTo TrataErro
        
        sSql = ""

        ' Both flags are cleared first, so an early exit on a missing connection or database class
        ' leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
                oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
                Exit Function
        End If
        
        If mTipoBanco = -1 Then
                oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
                Exit Function
        End If
        
        sSql = "SELECT * FROM ESO_S1280_INFO_COMPL_PERIODIC"
        
        sSql = sSql & " WHERE "

        sSql = sSql & " DataGeracao = @" & Me.DataGeracao
        sSql = sSql & " AND HoraGeracao =$[" & Me.HoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & Me.CodEmpresa & "]"
        sSql = sSql & " AND Competencia = %" & Me.Competencia
        ' NroFilial is always part of this check, unlike in MontaSet, so BuscaChave tests exactly
        ' one branch.
        sSql = sSql & " AND NroFilial = %" & Me.NroFilial
        ' cnpjOpPortuario joins the key only while TotalSet is False, so after assigning BDConexao
        ' the check ignores it.
        If mTotalSet = False Then
           sSql = sSql & " AND cnpjOpPortuario =$[" & Me.cnpjOpPortuario & "]"
        End If

        With oSQL
                If Not .CR_Traduz(sSql, False) Then
                        oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
                        GoTo BuscaChaveFim
                End If
        
                RS = mCnx.Execute(.CR_SQLGerado, , 0)
        End With
        
        ' Only the existence of a row matters. No field is read from RS.
        If RS.EOF Then
                mChaveExiste = False
                BuscaChave = False
        Else
                mChaveExiste = True
                BuscaChave = True
        End If
        
        ' Reached only when the query ran, so mBuscaChave True means mChaveExiste can be relied
        ' on.
        mBuscaChave = True
' Shared exit for success, translation failure and errors: the temporary recordset is closed and
' released on every path.
BuscaChaveFim:
        FechaRecordset(RS)
        RS = Nothing
        Exit Function
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume BuscaChaveFim
        
End Function
''' <summary>
''' pModo 1 asks for an insert and any other value for an update. The request must match the last
''' BuscaChave result. For example, with no existing row Salva(1) inserts but Salva(0) fails with
''' error 45, and with an existing row Salva(1) fails with error 15.
''' </summary>
Public Sub Salva(ByVal pModo As Short)

Dim sSql  As String
Dim iModo As Short

        On Error GoTo TrataErro
        
        sSql = ""

        ' Blocks writing until BuscaChave has completed. The flags are not reset afterwards, so
        ' later calls keep using the same BuscaChave result.
        If mBuscaChave = False Then
                oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
                mRetorno = 2
                Exit Sub
        End If

        If mChaveExiste = False Then
                If pModo = 1 Then
                        iModo = 1
                Else
                        oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
                        mRetorno = 2
                        Exit Sub
                End If
                
        Else
                
                If pModo = 1 Then
                        oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0)
                        mRetorno = 2
                        Exit Sub
                Else
                        iModo = 0
                End If

        End If
        
' Retry target: jumping back here rebuilds the SQL from the current property values, so values
' changed before retrying are picked up.
SalvaMontaSql:
        ' The INSERT writes every column listed below from the properties, in matching order. The
        ' column list and the VALUES list must be kept aligned one for one.
        If iModo = 1 Then
        
                sSql = "INSERT INTO ESO_S1280_INFO_COMPL_PERIODIC("
                sSql = sSql & "DataGeracao,"
                sSql = sSql & "HoraGeracao,"
                sSql = sSql & "CodEmpresa,"
                sSql = sSql & "Competencia,"
                sSql = sSql & "NroFilial,"
                sSql = sSql & "IndExportacao,"
                sSql = sSql & "Exportado,"
                sSql = sSql & "Evento,"

                sSql = sSql & "idEvento,"
                sSql = sSql & "indRetificacao,"
                sSql = sSql & "nrRecibo,"
                sSql = sSql & "indApuracao,"
                sSql = sSql & "perApuracao,"
                sSql = sSql & "tpAmb,"
                sSql = sSql & "procEmi,"
                sSql = sSql & "verProc,"
                sSql = sSql & "tpInscricao,"
                sSql = sSql & "nrInscricao,"
                sSql = sSql & "indSubstPatr,"
                sSql = sSql & "percRedContrib,"
                sSql = sSql & "cnpjOpPortuario,"
                sSql = sSql & "fatorMes,"
                sSql = sSql & "fator13,"
                sSql = sSql & "nrReciboRetorno)"

                sSql = sSql & " VALUES ("
        
                ' An empty date, which sMoveDados produces from a NULL column, is written back as
                ' NULL instead of an empty date marker.
                If Trim(mDataGeracao) = "" Then
                    sSql = sSql & "NULL,"
                Else
                    sSql = sSql & "@" & Me.DataGeracao & ","
                End If

        
                sSql = sSql & "$[" & Me.HoraGeracao & "],"
        
                sSql = sSql & "$[" & Me.CodEmpresa & "],"
        
                sSql = sSql & "%" & Me.Competencia & ","
        
                sSql = sSql & "%" & Me.NroFilial & ","
        
                sSql = sSql & "$[" & Me.IndExportacao & "],"
        
                sSql = sSql & "$[" & Me.Exportado & "],"
        
                sSql = sSql & "$[" & Me.Evento & "],"

                sSql = sSql & "$[" & Me.idEvento & "],"
        
                sSql = sSql & "%" & Me.indRetificacao & ","
        
                sSql = sSql & "$[" & Me.nrRecibo & "],"
        
                sSql = sSql & "%" & Me.indApuracao & ","
        
                sSql = sSql & "$[" & Me.perApuracao & "],"
        
                sSql = sSql & "%" & Me.tpAmb & ","
        
                sSql = sSql & "%" & Me.procEmi & ","
        
                sSql = sSql & "$[" & Me.verProc & "],"
        
                sSql = sSql & "%" & Me.tpInscricao & ","
        
                sSql = sSql & "$[" & Me.nrInscricao & "],"
        
                sSql = sSql & "%" & Me.indSubstPatr & ","
        
                ' Doubles use the # marker. The text comes from concatenating the Double, so its
                ' format follows the current culture before CR_Traduz handles it.
                sSql = sSql & "#" & Me.percRedContrib & ","
        
                sSql = sSql & "$[" & Me.cnpjOpPortuario & "],"
        
                sSql = sSql & "#" & Me.fatorMes & ","
        
                sSql = sSql & "#" & Me.fator13 & ","
        
                sSql = sSql & "$[" & Me.nrReciboRetorno & "])"
        
        Else
        
        
                ' An update changes only IndExportacao, Exportado, indRetificacao and nrRecibo.
                ' All other columns keep their stored values even if the properties differ.
                sSql = "UPDATE ESO_S1280_INFO_COMPL_PERIODIC SET "
        
                sSql = sSql & "IndExportacao =$[" & Me.IndExportacao & "],"
        
                sSql = sSql & "Exportado =$[" & Me.Exportado & "],"
        
               sSql = sSql & "indRetificacao = %" & Me.indRetificacao & ","
        
               sSql = sSql & "nrRecibo =$[" & Me.nrRecibo & "]"
                
                sSql = sSql & " WHERE "


                ' The WHERE clause matches the five key columns.
                sSql = sSql & " DataGeracao = @" & Me.DataGeracao
                sSql = sSql & " AND HoraGeracao =$[" & Me.HoraGeracao & "]"
                sSql = sSql & " AND CodEmpresa =$[" & Me.CodEmpresa & "]"
                sSql = sSql & " AND Competencia = %" & Me.Competencia
                sSql = sSql & " AND NroFilial = %" & Me.NroFilial
        
        End If
        
        With oSQL
                If Not .CR_Traduz(sSql, False) Then
                        oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
                        mRetorno = 2
                        Exit Sub
                End If
        
                ' Execution errors go to TrataErro, which can offer a retry. Retorno is set to 0
                ' only when the execute returns normally.
                mCnx.Execute(.CR_SQLGerado, , -1)
        End With
        
        mRetorno = 0
        
SalvaFim:
        Exit Sub
TrataErro:
        Dim lErro As Short
        lErro = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0)
        ' After the error dialog, the SQL as built and the SQL as translated are both shown so the
        ' failing statement can be seen.
        VB6Methods.MsgBox6("SqlOrg.: " & sSql, MsgBoxStyle.Critical, "Sentença Sql")
        VB6Methods.MsgBox6("SqlGer.: " & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Sentença Sql")

        ' If the user chose Retry in CR_ExibeErros, control goes back to rebuild and re-run the
        ' statement. Any other answer ends with Retorno 2.
        If lErro = vbRetry Then
                Resume SalvaMontaSql
        End If
        
        mRetorno = 2
        Resume SalvaFim
        
End Sub
''' <summary>
''' Copies the current mDSet row into the backing fields. NULL text columns become "" and NULL
''' numeric columns become 0, so the properties never hold DBNull. It sets Retorno to 0, to 1 when
''' there is no current row, or to 2 on error.
''' </summary>
Private Sub sMoveDados()

        On Error GoTo TrataErro
        
        If mDSet Is Nothing Then
                mRetorno = 1
                Exit Sub
        End If
        
        If mDSet.EOF Then
                mRetorno = 1
                Exit Sub
        End If
        
        ' The DBNull test comes first because assigning a NULL field value to a typed field would
        ' fail.
        If VB6VariantMethods.IsNull6(mDSet.Fields("DataGeracao").Value) = True Then
                        mDataGeracao = ""
        Else
                mDataGeracao = mDSet.Fields("DataGeracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("HoraGeracao").Value) = True Then
                        mHoraGeracao = ""
        Else
                mHoraGeracao = mDSet.Fields("HoraGeracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("CodEmpresa").Value) = True Then
                        mCodEmpresa = ""
        Else
                mCodEmpresa = mDSet.Fields("CodEmpresa").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("Competencia").Value) = True Then
                        mCompetencia = 0
        Else
                mCompetencia = mDSet.Fields("Competencia").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("NroFilial").Value) = True Then
                        mNroFilial = 0
        Else
                mNroFilial = mDSet.Fields("NroFilial").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("IndExportacao").Value) = True Then
                        mIndExportacao = ""
        Else
                mIndExportacao = mDSet.Fields("IndExportacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("Exportado").Value) = True Then
                        mExportado = ""
        Else
                mExportado = mDSet.Fields("Exportado").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("Evento").Value) = True Then
                        mEvento = ""
        Else
                mEvento = mDSet.Fields("Evento").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("idEvento").Value) = True Then
                        midEvento = ""
        Else
                midEvento = mDSet.Fields("idEvento").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("indRetificacao").Value) = True Then
                        mindRetificacao = 0
        Else
                mindRetificacao = mDSet.Fields("indRetificacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("nrRecibo").Value) = True Then
                        mnrRecibo = ""
        Else
                mnrRecibo = mDSet.Fields("nrRecibo").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("indApuracao").Value) = True Then
                        mindApuracao = 0
        Else
                mindApuracao = mDSet.Fields("indApuracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("perApuracao").Value) = True Then
                        mperApuracao = ""
        Else
                mperApuracao = mDSet.Fields("perApuracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("tpAmb").Value) = True Then
                        mtpAmb = 0
        Else
                mtpAmb = mDSet.Fields("tpAmb").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("procEmi").Value) = True Then
                        mprocEmi = 0
        Else
                mprocEmi = mDSet.Fields("procEmi").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("verProc").Value) = True Then
                        mverProc = ""
        Else
                mverProc = mDSet.Fields("verProc").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("tpInscricao").Value) = True Then
                        mtpInscricao = 0
        Else
                mtpInscricao = mDSet.Fields("tpInscricao").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("nrInscricao").Value) = True Then
                        mnrInscricao = ""
        Else
                mnrInscricao = mDSet.Fields("nrInscricao").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("indSubstPatr").Value) = True Then
                        mindSubstPatr = 0
        Else
                mindSubstPatr = mDSet.Fields("indSubstPatr").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("percRedContrib").Value) = True Then
                        mpercRedContrib = 0
        Else
                ' The doubles are converted to text, passed through oLib.CR_fFormataValor, and
                ' converted back with CDbl, instead of being assigned directly.
                mpercRedContrib = CDbl(oLib.CR_fFormataValor(CStr(mDSet.Fields("percRedContrib").Value)))
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("cnpjOpPortuario").Value) = True Then
                        mcnpjOpPortuario = ""
        Else
                mcnpjOpPortuario = mDSet.Fields("cnpjOpPortuario").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("fatorMes").Value) = True Then
                        mfatorMes = 0
        Else
                mfatorMes = CDbl(oLib.CR_fFormataValor(CStr(mDSet.Fields("fatorMes").Value)))
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("fator13").Value) = True Then
                        mfator13 = 0
        Else
                mfator13 = CDbl(oLib.CR_fFormataValor(CStr(mDSet.Fields("fator13").Value)))
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("nrReciboRetorno").Value) = True Then
                        mnrReciboRetorno = ""
        Else
                mnrReciboRetorno = mDSet.Fields("nrReciboRetorno").Value
        End If


        ' Reached only after every field is copied. A failure part-way through leaves earlier
        ' fields updated and later ones unchanged.
        mRetorno = 0
        Exit Sub
        
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub
End Sub
''' <summary>
''' Deletes the row for the five-field key only while it has not been marked exported. Rows with
''' Exportado "S" or "E" are kept.
''' </summary>
Public Sub Exclui()

Dim sSql As String
        
        sSql = ""
        
        On Error GoTo TrataErro
        
        sSql = "DELETE FROM ESO_S1280_INFO_COMPL_PERIODIC"
        
        sSql = sSql & " WHERE "

        sSql = sSql & " DataGeracao = @" & Me.DataGeracao
        sSql = sSql & " AND HoraGeracao =$[" & Me.HoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & Me.CodEmpresa & "]"
        sSql = sSql & " AND Competencia = %" & Me.Competencia
        sSql = sSql & " AND NroFilial = %" & Me.NroFilial
        ' The explicit Is Null test is needed because a NULL Exportado makes both <> comparisons
        ' unknown, and the row would otherwise be skipped.
        sSql = sSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        With oSQL
                If Not .CR_Traduz(sSql, False) Then
                        oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
                        mRetorno = 2
                        Exit Sub
                End If
        
                mCnx.Execute(.CR_SQLGerado, , -1)
        End With
        
        ' Retorno is 0 whenever the statement runs, even if no row matched, for example when the
        ' row is already exported.
        mRetorno = 0
        
        Exit Sub
        
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub

End Sub
''' <summary>
''' Advances mDSet and loads the next row. Retorno becomes 1 once the end is reached, so callers
''' loop while Retorno is 0.
''' </summary>
Public Sub LeProximo()

        ' Errors are ignored here rather than reported, so a failing MoveNext leaves Retorno as it
        ' was before the call.
        On Error Resume Next
        
        If mDSet Is Nothing Then
                mRetorno = 1
                Exit Sub
        End If
        
        mDSet.MoveNext()
        
        If mDSet.EOF Then
                mRetorno = 1
                Exit Sub
        End If
        
        ' Retorno is set by sMoveDados.
        sMoveDados()

End Sub
Private Sub Class_Initialize_VB6()

End Sub
''' <summary>
''' Clears the references to the recordset and connection.
''' </summary>
Private Sub Class_Terminate_VB6()
        On Error Resume Next
        mDSet = Nothing
        mCnx = Nothing
End Sub
''' <summary>
''' Looks for the most recent exported row for this company and competence in the current
''' environment, gTipoAmbAtualeSocial. It returns True with that row's nrReciboRetorno only when the
''' newest such row has Exportado "S". If the newest row is "E", it returns False even when an older
''' "S" row exists.
''' </summary>
Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean

Dim sSql As String
Dim RS   As ADODB.Recordset

        On Error GoTo TrataErro
        
        sSql = ""

        If mCnx Is Nothing Then
                oErr.CR_ExibeErros(1002, "", vbCritical, "Método: VerifExistenciaRecAnteerior", 1)
                Exit Function
        End If
        
        If mTipoBanco = -1 Then
                oErr.CR_ExibeErros(1020, "", vbCritical, "Método: VerifExistenciaRecAnteerior", 1)
                Exit Function
        End If
        
        ' The output is cleared only after both guards, so an early exit leaves the caller's
        ' pnrReciboRetorno untouched and returns False.
        pnrReciboRetorno = ""
        VerifExistenciaRecAnterior = False
        
        sSql = "SELECT * FROM ESO_S1280_INFO_COMPL_PERIODIC"
        
        sSql = sSql & " WHERE "
        
        sSql = sSql & " CodEmpresa =$[" & Me.CodEmpresa & "]"
        sSql = sSql & " AND Competencia = %" & Me.Competencia
        ' Both export states are selected so the ordering can find the newest one. The "S" check
        ' below then decides the result.
        sSql = sSql & " AND (Exportado = $[S] OR Exportado = $[E])"
        sSql = sSql & " AND tpAmb = %" & gTipoAmbAtualeSocial
        sSql = sSql & " AND nrReciboRetorno Is not Null"
        ' The comparison with the literal is added only when the database class is not 1.
        If mTipoBanco <> 1 Then
            sSql = sSql & " AND nrReciboRetorno <> $[@@]"
        End If
        
        ' Newest first by date, then time, then receipt number, so only the first row is examined.
        sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
                If Not .CR_Traduz(sSql, False) Then
                        oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: VerifExistenciaRecAnteerior", 0)
                        GoTo VerifExFim
                End If
        
                RS = mCnx.Execute(.CR_SQLGerado, , 0)
        End With
        
        If RS.EOF = False Then
        
            ' For example, if the newest row is "E" and the one before it is "S", the result is
            ' False with an empty receipt.
            If RS.Fields("Exportado").Value = "S" Then
                pnrReciboRetorno = "" & RS.Fields("nrReciboRetorno").Value

                VerifExistenciaRecAnterior = True
            End If
        
        End If
        
' Shared exit for all outcomes. It releases the local RS reference.
VerifExFim:
        RS = Nothing
        Exit Function

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: VerifExistenciaRecAnteerior", 0)
        
        VerifExistenciaRecAnterior = False
        Resume VerifExFim
End Function

''' <summary>
''' Puts the object in its "no connection, no database class, no BuscaChave yet" state and sets the
''' text fields to "" so the SQL builders concatenate empty text instead of Nothing. Numeric fields
''' keep their default of 0.
''' </summary>
Public Sub New()
        mChaveExiste = False
        mBuscaChave = False
        
        mCnx = Nothing
        mDSet = Nothing
        ' -1 means no database class has been chosen. It stays so until BDClasse is set.
        mTipoBanco = -1
        
        mHoraGeracao = ""
        mCodEmpresa = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        mversao = ""
        midEvento = ""
        mnrRecibo = ""
        mperApuracao = ""
        mverProc = ""
        mnrInscricao = ""
        mcnpjOpPortuario = ""
        mnrReciboRetorno = ""
        Class_Initialize_VB6()
End Sub

''' <summary>
''' Runs the same cleanup on every call, whatever the value of disposing.
''' </summary>
Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    Call Class_Terminate_VB6()
End Sub

#Region "IDisposable Support"
' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
Public Overloads Sub Dispose() Implements IDisposable.Dispose
    ' Cleanup is done here, so finalization is suppressed afterwards.
    Dispose(True)
    GC.SuppressFinalize(Me)
End Sub
#End Region

End Class
