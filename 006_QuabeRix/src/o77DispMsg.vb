''' <summary>
''' Message record holding three Short codes (CodDissollelor, CodGrupoMensagem, TipoMensagem), two
''' text lines, a character count, a style and a display time. Every property stores and returns its
''' field unchanged, and unset fields read as 0 or empty text.
''' </summary>
Friend Class o77DispMsg

  Private Const ctObj As String = "o77DispMsg"

  ''' <summary>
  ''' Has the same Short type as o77Dissollelor.Codigo, so values copy between them without
  ''' conversion.
  ''' </summary>
  Private mCodDissollelor As Short
  Private mCodGrupoMensagem As Short
  Private mTipoMensagem As Short
  ''' <summary>
  ''' The two lines are separate fields; nothing joins, pads or truncates them.
  ''' </summary>
  Private mMsgLinha1 As String = ""
  Private mMsgLinha2 As String = ""
  ''' <summary>
  ''' Set independently of the message text and never recomputed from the lengths of MsgLinha1 and
  ''' MsgLinha2, so a caller that changes either line must update it too.
  ''' </summary>
  Private mNroCaracteresUsados As Short
  Private mEstilo As Short
  Private mTempoExibicao As Short

  Public Property CodDissollelor() As Short
        Get
            CodDissollelor = mCodDissollelor
        End Get
        Set(ByVal Value As Short)
            mCodDissollelor = Value
        End Set
    End Property

  Public Property CodGrupoMensagem() As Short
        Get
            CodGrupoMensagem = mCodGrupoMensagem
        End Get
        Set(ByVal Value As Short)
            mCodGrupoMensagem = Value
        End Set
    End Property

  Public Property TipoMensagem() As Short
        Get
            TipoMensagem = mTipoMensagem
        End Get
        Set(ByVal Value As Short)
            mTipoMensagem = Value
        End Set
    End Property

  Public Property MsgLinha1() As String
        Get
            MsgLinha1 = mMsgLinha1
        End Get
        Set(ByVal Value As String)
            mMsgLinha1 = Value
        End Set
    End Property

  Public Property MsgLinha2() As String
        Get
            MsgLinha2 = mMsgLinha2
        End Get
        Set(ByVal Value As String)
            mMsgLinha2 = Value
        End Set
    End Property

  Public Property NroCaracteresUsados() As Short
        Get
            NroCaracteresUsados = mNroCaracteresUsados
        End Get
        Set(ByVal Value As Short)
            mNroCaracteresUsados = Value
        End Set
    End Property

  Public Property Estilo() As Short
        Get
            Estilo = mEstilo
        End Get
        Set(ByVal Value As Short)
            mEstilo = Value
        End Set
    End Property

  Public Property TempoExibicao() As Short
        Get
            TempoExibicao = mTempoExibicao
        End Get
        Set(ByVal Value As Short)
            mTempoExibicao = Value
        End Set
    End Property

End Class
