/*
 * Declares a contract for the email members, in which EnviarEmail takes a subject, a message and a
 * ref error string and returns an int status.
 */
namespace ZalvoNix
{
    public interface IHNovoEmail
    {
        void ConfiguraServidor(string pSMTP, int pPorta, bool pUsaSSL_TLS);

        void Remetente(string pRemetenteNome, string pRemetenteEmail, string pSenha);

        void AdicionarDestinatario(string pDestinatarioEmail);

        void RemoverDestinatario(string pDestinatarioEmail);

        void RemoverTodosDestinatarios();

        void AdicionarAnexo(string pCaminhoCompleto);

        int EnviarEmail(string pAssunto, string pMensagem, ref string pRetornoErro);
    }
}
