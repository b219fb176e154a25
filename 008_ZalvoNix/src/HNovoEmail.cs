/*
 * Builds and sends one HTML email over SMTP from settings stored by earlier calls.
 * ConfiguraServidor, Remetente, AdicionarDestinatario and AdicionarAnexo save the server, sender,
 * recipient and attachment state in fields. Both public send methods pass through to fEnviarEmail,
 * which reads that state, builds a MailMessage and sends it with SmtpClient. Recipients are kept
 * as one string in which each address is followed by ';'. Sending returns 0 on success and 1 on
 * failure, and exception text comes back only through the ref parameter.
 */
using System;
using System.Net.Mail;
using System.Net;
using System.Runtime.InteropServices;
using System.Text;
using Microsoft.VisualBasic;

namespace ZalvoNix
{
    /// <summary>
    /// AutoDual makes COM generate a dual interface that exposes this class's public members to COM
    /// clients.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class HNovoEmail
    {
        private string mSMTP;
        private int mPorta;
        private string mRemetenteEmail;
        private string mRemetentePwd;
        private string mDestinatariosEmail;
        /// <summary>
        /// Holds one path only, so a later AdicionarAnexo call replaces the earlier attachment
        /// instead of adding a second one.
        /// </summary>
        private string mAnexo;
        private bool mSSL;
        private string mRemetenteNome;


        public HNovoEmail()
        {
            mSMTP = "";
            mPorta = 0;
            mRemetenteEmail = "";
            mRemetentePwd = "";
            mDestinatariosEmail = "";
            mAnexo = "";
            mSSL = false;
            mRemetenteNome = "";
        }


        public void ConfiguraServidor(string pSMTP, int pPorta, bool pUsaSSL_TLS)
        {
            mSMTP = pSMTP; mPorta = pPorta; mSSL = pUsaSSL_TLS;
        }


        public void Remetente(string pRemetenteNome, string pRemetenteEmail, string pSenha)
        {
            mRemetenteEmail = pRemetenteEmail;
            mRemetenteNome = pRemetenteNome;
            mRemetentePwd = pSenha;
        }
        public void AdicionarDestinatario(string pDestinatarioEmail)
        {
            // Duplicates are not checked, so the same address can appear more than once.
            mDestinatariosEmail = mDestinatariosEmail + pDestinatarioEmail + ";";
        }


        public void RemoverDestinatario(string pDestinatarioEmail)
        {
            // Removes only a whole "address;" entry (at the start or after a ";"); if the same
            // address was added twice, both copies are removed.
            mDestinatariosEmail = System.Text.RegularExpressions.Regex.Replace(mDestinatariosEmail, "(?<=^|;)" + System.Text.RegularExpressions.Regex.Escape(pDestinatarioEmail) + ";", "");
        }


        public void RemoverTodosDestinatarios()
        {
            mDestinatariosEmail = "";
        }


        public void AdicionarAnexo(string pCaminhoCompleto)
        {
            mAnexo = pCaminhoCompleto;
        }


        public int EnviarEmailRet(string pAssunto, string pMensagem, ref string pRetornoErro)
        {
            return fEnviarEmail(pAssunto, pMensagem, ref pRetornoErro);
        }


        public int EnviarEmail(string pAssunto, string pMensagem)
        {
            // The error text is thrown away, so callers see only the 0 or 1 result.
            string vRetornoErro = default;
            return fEnviarEmail(pAssunto, pMensagem, ref vRetornoErro);
        }


        private int fEnviarEmail(string pAssunto, string pMensagem, ref string pRetornoErro)
        {
            int vRetorno;
            MailMessage vMail = new MailMessage();
            string[] vDestinatarios;
            int vCont;
            string vListaDestinatarios;
            SmtpClient vSmtp;
            // If the sender, recipients or server is missing, this returns 1 without setting
            // pRetornoErro and without trying to send.
            if (mRemetenteEmail.Trim() == "") return 1;
            if (mDestinatariosEmail.Trim() == "") return 1;
            if (mSMTP.Trim() == "") return 1;
            vMail.From = new MailAddress(mRemetenteEmail);
            vMail.To.Clear();
            vListaDestinatarios = mDestinatariosEmail;
            if (mDestinatariosEmail.Substring(mDestinatariosEmail.Length - 1, 1) == ";")
                vListaDestinatarios = mDestinatariosEmail.Substring(0, mDestinatariosEmail.Length - 1);
            vDestinatarios = vListaDestinatarios.Split(';');
            try
            {
                for (vCont = 0; vCont <= Information.UBound(vDestinatarios, 1); vCont++)
                    vMail.To.Add(new MailAddress(vDestinatarios[vCont]));
            }
            catch (Exception ex)
            {
                pRetornoErro = ex.Message + " - " + ex.StackTrace;
                vMail.Dispose();
                return 1;
            }
            vMail.Subject = pAssunto;
            vMail.Body = pMensagem;
            vMail.IsBodyHtml = true;
            if (!Information.IsDBNull(mAnexo))
            {
                if (!string.IsNullOrEmpty(mAnexo))
                {
                    vMail.Attachments.Clear();
                    vMail.Attachments.Add(new Attachment(mAnexo));
                }
            }

            // Replaces the From address set earlier with one that also carries the sender's
            // display name.
            vMail.From = new MailAddress(mRemetenteEmail, mRemetenteNome);
            vMail.Priority = MailPriority.Normal;
            vMail.BodyEncoding = Encoding.UTF8;
            vSmtp = new SmtpClient(mSMTP, mPorta);
            vSmtp.UseDefaultCredentials = false;
            vSmtp.PickupDirectoryLocation = "2";
            vSmtp.Credentials = new NetworkCredential(mRemetenteEmail, mRemetentePwd);
            // Ports 465, 587 and 993 turn SSL on whatever ConfiguraServidor was given. For
            // example, port 587 with pUsaSSL_TLS false still uses SSL, while port 25 follows the
            // flag.
            switch (vSmtp.Port)
            {
                case 465:
                case 587:
                case 993:
                    {
                        vSmtp.EnableSsl = true;
                        break;
                    }

                default:
                    {
                        vSmtp.EnableSsl = mSSL;
                        break;
                    }
            }

            try
            {
                vSmtp.Send(vMail);
                vRetorno = 0;
            }
            catch (Exception ex)
            {
                pRetornoErro = ex.Message + " - " + ex.StackTrace;
                vRetorno = 1;
            }
            finally
            {
                // Disposing the message also disposes its attachments and releases the attached
                // file, whether the send succeeded or failed.
                vMail.Dispose();
            }

            return vRetorno;
        }
    }
}
