/*
 * Carries the server certificate, its chain and the SSL policy errors to a validation handler, and
 * returns the handler's decision through Cancel.
 */
namespace DRADETEC.Net
{
    public class CertificateValidationArgs : System.EventArgs
    {
        /// <summary>
        /// This is the only writable member. The other three are readonly and set once by the
        /// internal constructor.
        /// </summary>
        public bool Cancel;
        public readonly System.Security.Cryptography.X509Certificates.X509Certificate Certificate;
        public readonly System.Security.Cryptography.X509Certificates.X509Chain Chain;
        public readonly System.Net.Security.SslPolicyErrors SslPolicyErrors;
        internal CertificateValidationArgs(System.Security.Cryptography.X509Certificates.X509Certificate certificate, System.Security.Cryptography.X509Certificates.X509Chain chain, System.Net.Security.SslPolicyErrors policyErrors)
        {
            // Cancel starts as true, so a handler has to clear it explicitly.
            Cancel = true;
            Certificate = certificate;
            Chain = chain;
            SslPolicyErrors = policyErrors;
        }
    }
}
