// Stand-in for the outside PELRAVELEncryption library (decrypts an encrypted recording with a
// password into a playable file). Its cipher is not known here, so Decrypt can't do the work: it
// leaves the file as it is and answers false, which the callers treat as "not decrypted".
namespace PELRAVELEncryption
{
    public static class clsNorvivexFileCipher
    {
        public static bool Decrypt(string fileName, string password, string format)
        {
            return false;
        }
    }
}
