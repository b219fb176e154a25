''' <summary>
''' The writing side of oMatrExterna (011_ElriDor/src/oMatrExterna.cls.vb holds the reading side):
''' Salva inserts the MATRICULA_EXTERNA row of the properties. Retorno: 0 saved, 1 not saved (the
''' error was shown).
''' </summary>
Partial Friend Class oMatrExterna

    Public Property TipoBanco As Short

    ' The reading side asks 011's HDIC for the database kind; in the programs it is the session's.
    Private Structure TD_ConexaoPrograma
        Dim BDTipo As Short
    End Structure

    Private ReadOnly Property HDIC As TD_ConexaoPrograma
        Get
            Return New TD_ConexaoPrograma With {.BDTipo = CR77LibLogin.HSIS.BDClasse}
        End Get
    End Property

    ''' <summary>Inserts the row.</summary>
    Public Sub Salva()
        Dim oCmd As New ADODB.Command

        On Error GoTo TrataErro
        mvarRetorno = 1
        If mvarCn.State = 0 Then mvarCn = CR77LibLogin.HSIS.BDConexao

        oCmd.ActiveConnection = mvarCn
        oCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        oCmd.CommandText = "INSERT INTO MATRICULA_EXTERNA (mteCodEmpresa, mteNroFilialChave, mteNroFilial, mteCodAgrupMatr, mteCandidato," &
                           " mteNroMatrExterno, mteCodPessoa, mteNomeExtenso, mteUltSituacao) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)"
        For Each v As Object In New Object() {CodEmpresa, CInt(NroFilialChave), CInt(NroFilial), CodAgrupMatr, CInt(Candidato),
                                             NroMatrExterno, CodPessoa, NomeExtenso, UltSituacao}
            If TypeOf v Is Integer Then
                oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, v))
            Else
                oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(v & "")), v & ""))
            End If
        Next
        oCmd.Execute()
        mvarRetorno = 0
        Exit Sub

TrataErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Matrícula Externa: Salva", 0)
        mvarRetorno = 1
    End Sub

End Class
