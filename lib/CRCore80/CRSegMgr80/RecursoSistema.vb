' Reads the item and privilege rows of every profile the user holds in the module in one query,
' merges rows of one item by OR-ing their flags, and serves the merged list as a cursor.
' BuscaRecurso must run first: it fills the list, resets the position and sets Retorno.
' BuscaProximo then moves on while Retorno is crOK.
Namespace CRSegMgr80

    ''' <summary>
    ''' Cursor over the resources (menu items) a user's profiles grant in a module, with the
    ''' privilege string of each (SIS_PERFIL_RECURSO: CodPerfil, NroModulo, ItemID, Privilegio;
    ''' a user with several profiles gets each operation any of them allows).
    ''' </summary>
    Public Class RecursoSistema

        ''' <summary>
        ''' Merged items in key order, each with its privilege string; only BuscaRecurso fills it.
        ''' </summary>
        Private mItens As New List(Of KeyValuePair(Of String, String))
        ''' <summary>
        ''' Index of the current item; once it reaches Count, ItemID and PrivilegioIndividual return
        ''' "".
        ''' </summary>
        Private mPos As Integer

        Public Property CustomID As String = ""
        Public Property NroModulo As Short
        Public Property CodUsuario As String = ""
        ''' <summary>
        ''' Starts at crFimArquivo, so BuscaProximo does nothing until a BuscaRecurso call succeeds.
        ''' </summary>
        Public ReadOnly Property Retorno As Short = crEnumRetorno.crFimArquivo

        Public ReadOnly Property ItemID As String
            Get
                If mPos < mItens.Count Then Return mItens(mPos).Key
                Return ""
            End Get
        End Property

        Public ReadOnly Property PrivilegioIndividual As String
            Get
                If mPos < mItens.Count Then Return mItens(mPos).Value
                Return ""
            End Get
        End Property

        ''' <summary>Loads the user's resources of the module and stands on the first (Retorno 0), or Retorno 2 (none) / 3 (failure).</summary>
        Public Sub BuscaRecurso(ByVal pModo As crEnumModoBusca)
            mItens.Clear()
            mPos = 0
            Try
                ' Case-insensitive sorted map, so "abc" and "ABC" merge into one item and the
                ' cursor walks items in ordinal order.
                Dim dPriv As New SortedDictionary(Of String, Char())(StringComparer.OrdinalIgnoreCase)
                Dim oRs As ADODB.Recordset = CRLibFAD80.modAcessoDados.Consulta(CRLibFAD80.modAcessoDados.Conexao(),
                    "SELECT PR.ItemID, PR.Privilegio FROM SIS_PERFIL_RECURSO PR, SIS_USUARIO_PERFIL UP WHERE UP.CodUsuario = ? AND UP.CodPerfil = PR.CodPerfil AND PR.NroModulo = ?",
                    UCase(Trim(CodUsuario)), CInt(NroModulo))
                Do While Not oRs.EOF
                    Dim sItem As String = Trim("" & oRs.Fields("ItemID").Value)
                    ' Null becomes "" and short strings are padded with "0" to four flags, e.g.
                    ' "1" becomes "1000".
                    Dim sPriv As String = ("" & oRs.Fields("Privilegio").Value).PadRight(4, "0"c)
                    Dim vAtual As Char() = Nothing
                    If Not dPriv.TryGetValue(sItem, vAtual) Then
                        dPriv(sItem) = sPriv.ToCharArray()
                    Else
                        ' ORs the flags position by position: "1000" merged with "0010" gives
                        ' "1010"; positions past the shorter string keep the first row's value.
                        For i As Integer = 0 To Math.Min(vAtual.Length, sPriv.Length) - 1
                            If sPriv(i) = "1"c Then vAtual(i) = "1"c
                        Next
                    End If
                    oRs.MoveNext()
                Loop
                oRs.Close()
                For Each kv In dPriv
                    mItens.Add(New KeyValuePair(Of String, String)(kv.Key, New String(kv.Value)))
                Next
                ' No rows gives crFimArquivo; any exception, the query's included, gives crErro.
                _Retorno = If(mItens.Count > 0, crEnumRetorno.crOK, crEnumRetorno.crFimArquivo)
            Catch ex As Exception
                _Retorno = crEnumRetorno.crErro
            End Try
        End Sub

        Public Sub BuscaProximo(ByVal pModo As crEnumModoBusca)
            ' After the end or an error nothing moves, so mPos stops at Count.
            If _Retorno <> crEnumRetorno.crOK Then Exit Sub
            mPos += 1
            If mPos >= mItens.Count Then _Retorno = crEnumRetorno.crFimArquivo
        End Sub

    End Class

End Namespace
