/*
 * Holds the password prompt text the server sends and the client answers.
 */
namespace BRIREVEL
{
    class clsGlobal
    {
        public static string g_cEnterPass = "Enter Password : ";
    }
}
