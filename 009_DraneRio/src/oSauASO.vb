Option Strict Off
Option Explicit On

''' <summary>
''' The occupational health certificate (ASO) of a person's medical exam and its rows (table
''' SAU_ASO): TipoReg tells the row's kind (3 = a complementary exam, with its code and date). The
''' exam's name comes from the exam register (EXAME_MEDICO) of the company that keeps the exams
''' (P_EmpExMed), its procedure from the person's exam (EXAME_MEDICO_PESSOA). MontaSetSauExames
''' reads the rows of one exam (CodExameMedico and DataExame given) or of all the person's exams,
''' in date order; LeProximoSauExames walks them.
''' </summary>
Friend Class oSauASO
    Inherits o76DadosSet

    Public Property CodEmpresa As String = ""
    Public Property CodPessoa As Integer
    Public Property CodExameMedico As String = ""
    Public Property DataExame As Object = ""
    Public Property TipoReg As Short
    Public Property CodExameMedicoCompl As String = ""
    Public Property DataExameCompl As String = ""
    Public Property DenomExame As String = ""
    Public Property ESprocRealizado As String = ""

    Public Sub MontaSetSauExames()
        Dim mSQL As String = "SELECT * FROM SAU_ASO LEFT JOIN EXAME_MEDICO ON exmCodEmpresa = ? AND exmCodExameMedico = asoCodExameMedicoCompl"
        mSQL = mSQL & " LEFT JOIN EXAME_MEDICO_PESSOA ON expCodPessoa = asoCodPessoa AND expCodExameMedico = asoCodExameMedicoCompl AND expDataExame = asoDataExameCompl"
        Dim vPar As New List(Of Object) From {CStr(CR77Lib.P_EmpExMed), CodPessoa}
        mSQL = mSQL & " WHERE asoCodPessoa = ?"
        If Trim(CodExameMedico) <> "" Then
            mSQL = mSQL & " AND asoCodExameMedico = ?"
            vPar.Add(CodExameMedico)
        End If
        If Not IsDBNull(ParData(DataExame)) Then
            mSQL = mSQL & " AND asoDataExame = ?"
            vPar.Add(ParData(DataExame))
        End If
        mSQL = mSQL & " ORDER BY asoDataExame, asoTipoReg, asoCodExameMedicoCompl"
        AbreSet("MontaSetSauExames", mSQL, vPar.ToArray())
    End Sub

    Public Sub LeProximoSauExames()
        LeProximo()
    End Sub

    Protected Overrides Sub sMoveDados()
        TipoReg = Num("asoTipoReg")
        CodExameMedicoCompl = Txt("asoCodExameMedicoCompl")
        DataExameCompl = Dat("asoDataExameCompl")
        DenomExame = Txt("exmDenominacao")
        ESprocRealizado = Txt("expESProcRealizado")
    End Sub

End Class
