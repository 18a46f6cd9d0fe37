// Stand-in for DeepExCloud.CloudServiceWrapper, the licence and cloud server's client. The server
// can't be had, so every sign-in is refused: no user, password, code or setting lets it pass.
namespace DeepExCloud
{
    public class CloudServiceWrapper
    {
        /// <summary>
        /// The reply's cipher. The stand-in has no server key to share, so it leaves text as it is.
        /// </summary>
        public CloudCipher aes = new CloudCipher();

        /// <summary>
        /// Always the refusal: status, time stamp, then the message a refused sign-in shows (where a
        /// granted one has its order date), product code, modules, network flag, days left and chat
        /// data, all empty but the status and the message.
        /// </summary>
        public string Connect(string userName, string password, string activationCode, string productCode)
        {
            return aes.EncryptToString("REFUSED||No licence was granted: the licence server can't be reached from this installation.|||0|0|");
        }

        public string Disconnect(string userName, string password, string activationCode)
        {
            return aes.EncryptToString("REFUSED");
        }
    }

    public class CloudCipher
    {
        public string EncryptToString(string text)
        {
            return text;
        }

        public string DecryptString(string text)
        {
            return text;
        }
    }
}
