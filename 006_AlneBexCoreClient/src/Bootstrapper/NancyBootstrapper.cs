using System;
using Ninject;

namespace AlneBex.Core.Bootstrapper.Nancy
{
    /// <summary>
    /// Nancy bootstrapper over the Ninject kernel, so modules get their constructor dependencies from it.
    /// </summary>
    public class NancyBootstrapper : global::Nancy.Bootstrapper.INancyBootstrapper
    {
        private readonly IKernel kernel;

        public NancyBootstrapper(IKernel kernel)
        {
            this.kernel = kernel;
        }

        public global::Nancy.INancyModule GetModule(Type moduleType)
        {
            return (global::Nancy.INancyModule)kernel.Get(moduleType);
        }
    }
}
