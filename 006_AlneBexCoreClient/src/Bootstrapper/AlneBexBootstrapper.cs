using AlneBex.Core.Client.Kernel;
using Common.Logging;
using Ninject;

namespace AlneBex.Core.Bootstrapper
{
    /// <summary>
    /// Composition root of the client library: the Locator's kernel, with logging, mappings and MainModule loaded.
    /// </summary>
    public static class AlneBexBootstrapper
    {
        public static IKernel Initialize()
        {
            return Locator.Locate<IKernel>();
        }

        /// <summary>
        /// Logging goes through Common.Logging's configured adapter (App.config common/logging).
        /// </summary>
        public static void ConfigureLogger(IKernel kernel)
        {
            kernel.Rebind<ILoggerFactoryAdapter>().ToMethod(ctx => LogManager.Adapter).InSingletonScope();
        }
    }
}
