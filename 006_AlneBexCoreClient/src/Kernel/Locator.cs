/*
 * Builds one Ninject kernel lazily, on the first call to either Locate overload, and resolves
 * every later request from it. Construction sets up logging, then registers the AutoMapper
 * profiles found in this assembly and binds the mapping engine. Only after that does it load the
 * assembly's Ninject modules.
 */
using AutoMapper;
using AutoMapper.Mappers;
using Ninject;
using System;
using System.Linq;

namespace AlneBex.Core.Client.Kernel
{
    public class Locator
    {
        public static T Locate<T>()
        {
            return locator.Value.kernel.Get<T>();
        }

        public static object Locate(Type objType)
        {
            return locator.Value.kernel.Get(objType);
        }

        private static Lazy<Locator> locator = new Lazy<Locator>(() => new Locator());
        private readonly IKernel kernel;

        private Locator()
        {
            kernel = new StandardKernel();
            Bootstrapper.AlneBexBootstrapper.ConfigureLogger(kernel);
            ConfigureMapper();

            kernel.Load(System.Reflection.Assembly.GetAssembly(GetType()));
        }
        ~Locator()
        {
            kernel.Dispose();
        }

        private void ConfigureMapper()
        {
            var config = new ConfigurationStore(new TypeMapFactory(), MapperRegistry.Mappers);

            var profileType = typeof(Profile);
            // Each profile type is resolved through the kernel, so it needs a constructor Ninject
            // can satisfy before any module bindings have been loaded.
            var profiles = System.Reflection.Assembly.GetAssembly(GetType()).GetTypes().Where(x => profileType.IsAssignableFrom(x));

            foreach (var profile in profiles)
            {
                var p = kernel.Get(profile);
                config.AddProfile(p as Profile);
            }

            // Bind the Automapper Engine to the Kernel.
            kernel.Bind<IMappingEngine>().ToMethod(ctx => new MappingEngine(config)).InSingletonScope();
        }
    }
}
