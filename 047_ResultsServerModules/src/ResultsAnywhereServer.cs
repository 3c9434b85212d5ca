using LorraTia.Results.BusinessLogic;
using LorraTia.Results.Framework;
using ResultsServer.Services;

namespace ResultsServer
{
    /// <summary>
    /// The server's framework API, made once from config.json in the data folder with the business logic and
    /// its desktop authentication provider, as the desktop program makes its embedded API.
    /// </summary>
    public static class ResultsAnywhereServer
    {
        public static API API { get; private set; }
        public static IAuthenticationProvider<UserModel> AuthenticationProvider { get; private set; }

        public static void Initialize(string dataPath)
        {
            AuthenticationProvider = new ResultsDesktopAuthProvider();
            API = new API(new APIConfiguration
            {
                Path = dataPath,
                AuthenticationModel = AuthenticationProvider,
                LogicAssemblies = new[] { typeof(ResultsDesktopAuthProvider).Assembly }
            });
            DocumentService.Instance.Initialize(dataPath);
        }
    }
}
