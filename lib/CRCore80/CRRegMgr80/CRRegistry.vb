Imports Microsoft.Win32

Namespace CRRegMgr80

    ''' <summary>
    ''' Registry access of the programs: values live under
    ''' &lt;CR_HKEY&gt;\&lt;CR_PermanentKey&gt;\&lt;CR_SubKey&gt;\&lt;section&gt; (e.g. HKLM\SOFTWARE\Mitadex\8.0\Aplicativo).
    ''' </summary>
    Public Class CRRegistry

        Private mChaves As String() = {}

        Public Property CR_HKEY As crEnumTipoHKEY = crEnumTipoHKEY.CR_HKEY_LOCAL_MACHINE
        Public Property CR_PermanentKey As String = "SOFTWARE"
        Public Property CR_SubKey As String = ""

        Private Function Raiz() As RegistryKey
            Select Case CR_HKEY
                Case crEnumTipoHKEY.CR_HKEY_CLASSES_ROOT : Return Registry.ClassesRoot
                Case crEnumTipoHKEY.CR_HKEY_CURRENT_USER : Return Registry.CurrentUser
                Case crEnumTipoHKEY.CR_HKEY_USERS : Return Registry.Users
                Case Else : Return Registry.LocalMachine
            End Select
        End Function

        Private Function Caminho(ByVal pSecao As String) As String
            Dim s As String = ""
            For Each p As String In {CR_PermanentKey, CR_SubKey, pSecao}
                p = Trim(p & "").Trim("\"c)
                If p <> "" Then s = If(s = "", p, s & "\" & p)
            Next
            Return s
        End Function

        ''' <summary>Value pNome of section pSecao as text; "" when missing.</summary>
        Public Function CR_LeValor(ByVal pSecao As String, ByVal pNome As String) As String
            Try
                Using k As RegistryKey = Raiz().OpenSubKey(Caminho(pSecao))
                    If k Is Nothing Then Return ""
                    Return "" & CStr(k.GetValue(pNome, ""))
                End Using
            Catch ex As Exception
                Return ""
            End Try
        End Function

        ''' <summary>Writes pValor as text into pNome of section pSecao; 0 = written, 1 = failed.</summary>
        Public Function CR_GravaValor(ByVal pSecao As String, ByVal pNome As String, ByVal pValor As Object) As Short
            Try
                Using k As RegistryKey = Raiz().CreateSubKey(Caminho(pSecao))
                    k.SetValue(pNome, "" & CStr(If(IsDBNull(pValor), "", pValor)), RegistryValueKind.String)
                End Using
                Return 0
            Catch ex As Exception
                Return 1
            End Try
        End Function

        ''' <summary>Loads the names of the subkeys of pChave for CR_GetChave; False when the key does not exist.</summary>
        Public Function CR_ListaChaves(ByVal pChave As String) As Boolean
            mChaves = New String() {}
            Try
                Using k As RegistryKey = Raiz().OpenSubKey(Caminho(pChave))
                    If k Is Nothing Then Return False
                    mChaves = k.GetSubKeyNames()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Name of subkey pIdx (from 0) listed by CR_ListaChaves; "" past the end.</summary>
        Public Function CR_GetChave(ByVal pIdx As Integer) As String
            If pIdx < 0 OrElse pIdx >= mChaves.Length Then Return ""
            Return mChaves(pIdx)
        End Function

    End Class

End Namespace
