// Stand-in for the SoftwareKey internet activation calls (SK_GetTCData, SK_GetRegData, SK_GetErrorStr) that the
// activation form makes to the vendor's licence server. No licence server can be reached: every request is refused
// with code 100 ("not validated by the server"), so no activation or registration ever succeeds.
using Microsoft.VisualBasic.CompilerServices;

[StandardModule]
public static class SKInternet
{
    public const int NotValidated = 100;

    public static int SK_GetTCData(string server, string path1, string path2, object licenseID, string password, int sessionCode, object compNo,
        ref int licID, ref int licIDX, ref string message) => NotValidated;

    public static int SK_GetRegData(string server, string path1, string path2, object licenseID, string password, ref string company,
        ref string firstName, ref string lastName, ref string phone, ref string u1, ref string u2, ref string u3, ref string u4, ref string u5) => NotValidated;

    public static int SK_GetErrorStr(int code, ref string message)
    {
        message = code == NotValidated ? "The licence server did not validate the request." : "Licence server error " + code + ".";
        return 0;
    }
}
