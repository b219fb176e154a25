Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Module CRLibCnx

  'objeto adodb global.
  Public I_Db As ADODB.Connection

  'variaveis de controle do db server
  Public ICNX As TD_Conexao

  '----------------------------------
  'variaveis da conexao com o HDIC.
  '----------------------------------
  Public HDIC As TD_Conexao


  '----------------------------------------------------------
  Public I_vBDNome() As String 'nome da base dados do AP.
  ''' <summary>
  ''' Initialized to empty rather than Nothing, so string methods on these work before a value is
  ''' assigned.
  ''' </summary>
  Public I_sUsrNomeNivel As String = ""
  Public I_sDiretorioRoot As String = ""
  Public I_sNomeEstacao As String = ""
  Public I_dArgRet As String = ""
  Public I_sVersao As String = ""
  Public I_sSisPath As String = ""
  Public I_sTmpPath As String = ""
  Public I_sDrive As String = ""
  Public I_TipoPessoaDefault As String = ""
  Public I_iUsrNivel As Short
  Public I_iNroEstacao As Short

  ''' <summary>
  ''' Module-level, so one source and target pair is shared by the whole program.
  ''' </summary>
  Public ORIG As TD_Conexao
  Public DEST As TD_Conexao

End Module
