Option Strict Off
Option Explicit On

''' <summary>
''' What 009 asks of the external-registration class beyond 011's reading (oMatrExterna.cls.vb,
''' linked from 011_ElriDor): the database kind, and Salva, which adds the registration made from
''' the properties to MATRICULA_EXTERNA (Retorno 0 done, 2 failed). Without a connection of its own
''' it uses the program's.
''' </summary>
Partial Friend Class oMatrExterna

    Private mvarTipoBanco As Short = -1

    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property

    ''' <summary>011's reading asks the database kind of its dictionary (HDIC.BDTipo); here it is this
    ''' object's kind, or the program's.</summary>
    Private Structure TD_BancoMatr
        Dim BDTipo As Short
    End Structure

    Private ReadOnly Property HDIC() As TD_BancoMatr
        Get
            HDIC.BDTipo = If(mvarTipoBanco >= 0, mvarTipoBanco, CR77LibLogin.HSIS.BDClasse)
        End Get
    End Property

    Public Sub Salva()
        Try
            Dim oCmd As New ADODB.Command
            If mvarCn Is Nothing OrElse mvarCn.State <> ADODB.ObjectStateEnum.adStateOpen Then mvarCn = CR77LibLogin.HSIS.BDConexao
            oCmd.ActiveConnection = mvarCn
            oCmd.CommandText = "INSERT INTO MATRICULA_EXTERNA (mteCodEmpresa, mteNroFilialChave, mteCodAgrupMatr, mteCandidato, mteNroMatrExterno," &
                               " mteCodPessoa, mteNomeExtenso, mteNroFilial, mteUltSituacao) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)"
            oCmd.Execute(, New Object() {"" & mmteCodEmpresa, CInt(mmteNroFilialChave), "" & mmteCodAgrupMatr, CInt(mmteCandidato), mmteNroMatrExterno,
                                        mmteCodPessoa, "" & mmteNomeExtenso, CInt(mmteNroFilial), "" & mmteUltSituacao})
            mvarRetorno = 0
        Catch ex As Exception
            Call oErr.CR_TrataErros(Err.Number, ex.Message, 0, "Método: Salva")
            mvarRetorno = 2
        End Try
    End Sub

End Class
