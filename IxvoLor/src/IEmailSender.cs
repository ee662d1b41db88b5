/*
 * Abstracts sending one email to several recipients, with plain subject and body text.
 */
namespace IxvoLor
{
    public interface IEmailSender
    {
        void Send(string[] to, string subject, string body);
    }
}
