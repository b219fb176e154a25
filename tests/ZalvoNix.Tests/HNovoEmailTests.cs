/*
 * Tests HNovoEmail by sending through a local SmtpSink, which records each received message's raw
 * data and envelope recipients, then parsing that data with MimeKit to check the result. Other
 * cases check that removing a recipient drops every exact copy and nothing longer, and that a
 * missing server, sender or recipient, or a malformed recipient, makes EnviarEmailRet return 1.
 */
using System.IO;
using System.Linq;
using System.Text;
using MimeKit;
using Xunit;

namespace ZalvoNix.Tests
{
    public class HNovoEmailTests
    {
        /// <summary>
        /// Single throws unless exactly one message reached the sink, so any test calling this also
        /// proves one send happened.
        /// </summary>
        private static MimeMessage Recebida(SmtpSink.SmtpSink servidor)
        {
            using (var dados = new MemoryStream(Encoding.ASCII.GetBytes(servidor.Recebidas.Single().Dados)))
                return MimeMessage.Load(dados);
        }

        [Fact]
        public void EnviaHtmlComDoisDestinatariosEAnexo()
        {
            // The attachment's file name and text are compared after the round trip through SMTP
            // and MIME parsing.
            string anexo = Path.Combine(Path.GetTempPath(), "holerite.txt");
            File.WriteAllText(anexo, "Salario 1234,56");
            using (var servidor = new SmtpSink.SmtpSink())
            {
                var email = new HNovoEmail();
                email.ConfiguraServidor("127.0.0.1", servidor.Porta, false);
                email.Remetente("Folha", "rh@empresa.test", "senha");
                email.AdicionarDestinatario("ana@empresa.test");
                email.AdicionarDestinatario("bia@empresa.test");
                email.AdicionarAnexo(anexo);
                string erro = "";

                // Zero means sent; erro becomes the failure message if it is not zero.
                Assert.True(email.EnviarEmailRet("Holerite", "<b>Olá</b>", ref erro) == 0, erro);

                var msg = Recebida(servidor);
                Assert.Equal("Holerite", msg.Subject);
                Assert.Equal("\"Folha\" <rh@empresa.test>", msg.From.ToString());
                // These are the SMTP envelope recipients; the next assertion checks the To header
                // separately, and both must hold the two addresses in the order added.
                Assert.Equal(new[] { "ana@empresa.test", "bia@empresa.test" }, servidor.Recebidas.Single().Destinatarios);
                Assert.Equal(new[] { "ana@empresa.test", "bia@empresa.test" }, msg.To.Mailboxes.Select(m => m.Address));
                Assert.Contains("<b>Olá</b>", msg.HtmlBody);
                var parte = (MimePart)msg.Attachments.Single();
                Assert.Equal("holerite.txt", parte.FileName);
                using (var conteudo = new StreamReader(parte.Content.Open()))
                    Assert.Equal("Salario 1234,56", conteudo.ReadToEnd());
            }
        }

        [Fact]
        public void RemoverDestinatarioTiraSoOEnderecoInteiro()
        {
            using (var servidor = new SmtpSink.SmtpSink())
            {
                var email = new HNovoEmail();
                email.ConfiguraServidor("127.0.0.1", servidor.Porta, false);
                email.Remetente("Folha", "rh@empresa.test", "senha");
                email.AdicionarDestinatario("a@x.test");
                email.AdicionarDestinatario("ba@x.test");
                email.AdicionarDestinatario("a@x.test");
                email.RemoverDestinatario("a@x.test");

                Assert.Equal(0, email.EnviarEmail("Aviso", "texto"));
                Assert.Equal(new[] { "ba@x.test" }, servidor.Recebidas.Single().Destinatarios);
            }
        }

        [Theory]
        [InlineData("", "rh@empresa.test", "ana@empresa.test")]
        [InlineData("127.0.0.1", "", "ana@empresa.test")]
        [InlineData("127.0.0.1", "rh@empresa.test", "")]
        public void SemServidorRemetenteOuDestinatarioRetornaUm(string smtp, string remetente, string destinatario)
        {
            var email = new HNovoEmail();
            email.ConfiguraServidor(smtp, 25, false);
            email.Remetente("Folha", remetente, "senha");
            if (destinatario != "") email.AdicionarDestinatario(destinatario);
            // In these cases the failure must come without any error text, so erro keeps its
            // marker.
            string erro = "inalterado";

            Assert.Equal(1, email.EnviarEmailRet("Assunto", "texto", ref erro));
            Assert.Equal("inalterado", erro);
        }

        [Fact]
        public void DestinatarioMalFormadoRetornaUmComOErro()
        {
            var email = new HNovoEmail();
            email.ConfiguraServidor("127.0.0.1", 25, false);
            email.Remetente("Folha", "rh@empresa.test", "senha");
            // This address has no '@' sign, unlike the valid ones, and here erro must get a
            // non-empty message.
            email.AdicionarDestinatario("ana.empresa.test");
            string erro = "";

            Assert.Equal(1, email.EnviarEmailRet("Assunto", "texto", ref erro));
            Assert.NotEqual("", erro);
        }
    }
}
