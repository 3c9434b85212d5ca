/*
 * Static entry point that builds a Ninject kernel, checks the auth request binding, and starts and
 * stops the relay, transport and service bus listeners along with any registered modules. Calls
 * must come in this order: RegisterIXTEVEX once per process, together with an auth request
 * binding; then optional handler and module registration; then StartIXTEVEX; later StopIXTEVEX.
 * The kernel, config, service and listeners are static fields shared by every method, so all
 * callers work with one instance. A listener field stays null unless its ServiceConfig flag is
 * set, and the null-conditional calls use that to skip disabled listeners.
 */
using Nancy.Hosting.Wcf;
using AlneBex.Common.ServiceModel.Authentication;
using AlneBex.Core.Bootstrapper;
using AlneBex.Core.Bootstrapper.Nancy;
using AlneBex.Core.Client.Authentication.Cache;
using AlneBex.Core.Client.Azure;
using AlneBex.Core.Client.Queue;
using AlneBex.Core.Client.Relay;
using AlneBex.Core.Client.Transport;
using Ninject;
using Ninject.Extensions.Conventions;
using Ninject.Syntax;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Threading.Tasks;

namespace IXTEVEX
{
    public static class App
    {
        /// <summary>
        /// Modules waiting to be started. This is a List, so registering the same module twice runs
        /// its Initialize and Uninitialize twice.
        /// </summary>
        private static List<IOTXModule> initializers = new List<IOTXModule>();

        private static ServiceConfig config;
        private static IKernel kernel;
        private static IOTXService services;

        private static IHttpRelayListener relayListener;
        private static ITransportListener transportListener;
        private static IServiceBusQueue serviceBusQueue;

        /// <summary>
        /// Registers the kernel, then binds IAuthRequest to the given type, replacing any earlier
        /// binding. The returned kernel is the shared static one.
        /// </summary>
        public static IKernel RegisterIXTEVEX<AuthRequest>(ServiceConfig serviceConfig) where AuthRequest : IAuthRequest
        {
            RegisterIXTEVEX(serviceConfig);
            RegisterAuthRequest<AuthRequest>();
            return kernel;
        }

        /// <summary>
        /// Same as the generic overload, but the kernel gets IAuthRequest by calling the factory
        /// delegate.
        /// </summary>
        public static IKernel RegisterIXTEVEX(ServiceConfig serviceConfig, Func<Ninject.Activation.IContext, IAuthRequest> factory)
        {
            RegisterIXTEVEX(serviceConfig);
            RegisterAuthRequest(factory);
            return kernel;
        }
        
        public static IKernel RegisterIXTEVEX(ServiceConfig serviceConfig)
        {
            // None of these fields is ever reset, so a second call throws even after StopIXTEVEX.
            if (kernel != null || services != null || config != null)
                throw new Exception("Cannot Register IXTEVEX more than once");

            config = serviceConfig;
            kernel = AlneBexBootstrapper.Initialize();
            // Binds every class in this assembly to its default interface (Name to IName).
            // IXTEVEXService's interface is named IOTXService, so that one is bound by name.
            kernel.Bind(x => x.FromThisAssembly().SelectAllClasses().BindDefaultInterface());
            kernel.Rebind<IOTXService>().To<IXTEVEXService>();

            // Each resolution builds a new Nancy bootstrapper around this same kernel, so Nancy
            // resolves from the shared container.
            kernel.Rebind<NancyWcfGenericService>().ToMethod(x =>
                new NancyWcfGenericService(new NancyBootstrapper(kernel)));

            return kernel;
        }

        public static void TryInitializingIXTEVEXService()
        {
            IAuthRequest authRequest;

            try
            {
                // Requires RegisterAuthRequest (or an overload of RegisterIXTEVEX taking one) to have
                // run after RegisterIXTEVEX; kernel is null before that.
                authRequest = kernel.Get<IAuthRequest>();
            }
            catch (Exception e)
            {
                throw new NotImplementedException("Could not start IXTEVEX Service, You must provide an IAuthRequest binding injection. Please use IXTEVEX.App.RegisterAuthRequest()", e);
            }

            // Checks run in order: blank application key, then modelVersion 0, then empty license,
            // then any blank license key or value. The first failure throws.
            if (string.IsNullOrWhiteSpace(authRequest.applicationKey))
                throw new NotImplementedException("Could not start IXTEVEX Service, Your authrequests must provide an application specific key");

            if(authRequest.modelVersion == 0)
                throw new NotImplementedException("Could not start IXTEVEX Service, Your authrequests must specify a IAuthRequest modelVersion");

            if(authRequest.license == null || !authRequest.license.Any())
                throw new NotImplementedException("Could not start IXTEVEX Service, Your authrequests must provide license identifiers in the IAuthRequest license dictionary");
            else
            {
                // Example: a license whose only entry has key "site" and a single space as value
                // passes the emptiness check above but fails here.
                var licenseHasNullValue = authRequest.license.Any(x => string.IsNullOrWhiteSpace(x.Key) || string.IsNullOrWhiteSpace(x.Value));

                if (licenseHasNullValue)
                    throw new NotImplementedException("Could not start IXTEVEX Service, Your authrequests cannot provide license identifiers with null, empty, or whitespace keys and/or values");
            }

            try
            {
                services = kernel.Get<IOTXService>();
                // Initialize sets up all three listeners; the flags below only choose which ones
                // App keeps and later starts and stops.
                services.Initialize();

                if (config.UsesRelay)
                   relayListener = services.RelayListener;

                if (config.UsesTransportListener)
                    transportListener = services.TransportListener;

                if (config.UsesServiceBusQueue)
                    serviceBusQueue = services.ServiceBusQueue;
            }
            catch (Exception e)
            {
                // Any failure while resolving the service or running its Initialize is rethrown
                // here, with the cause kept as the inner exception.
                throw new NotImplementedException("Could not start IXTEVEX Service, please see inner exception for details", e);
            }
        }

        public static void StartIXTEVEX()
        {
            // Validation and service initialization run on every start, so an invalid auth request
            // stops Start before any listener begins listening.
            TryInitializingIXTEVEXService();


            // REST Helpers Require TLS1.2
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

            // Start Listeners
            relayListener?.Listen();
            transportListener?.Listen();
            serviceBusQueue?.Start();

            // Each module's Initialize runs on the thread pool without being awaited, so
            // StartIXTEVEX returns before modules finish and their exceptions do not reach the
            // caller.
            initializers.ForEach(module => Task.Run(() => module.Initialize()));
        }

        public static void StopIXTEVEX()
        {
            // Stop Listeners
            relayListener?.Stop();
            transportListener?.Stop();
            serviceBusQueue?.Stop();

            // The result of WaitAll is not checked; modules still running after the limit keep
            // running while Stop continues.
            Task.WaitAll(initializers.Select(module => Task.Run(() => module.Uninitialize())).ToArray(), 30 * 1000);//Wait no more than 30 seconds

            // Clearing means modules must be registered again before a later StartIXTEVEX.
            initializers.Clear();
        }

        public static void RegisterQueueHandler(IBrokeredMessageHandler handler)
        {
            // Requires RegisterIXTEVEX to have run, since config is read; calls before StartIXTEVEX do
            // nothing because the queue is still null.
            if (!config.UsesServiceBusQueue)
                return;

            serviceBusQueue?.Register(handler);
        }

        public static void RegisterAllQueueHandlers()
        {
            if (!config.UsesServiceBusQueue)
                return;

            // Each concrete handler class in the loaded assemblies is resolved through the kernel,
            // so it needs a resolvable constructor. The queue must already exist, so call this
            // after initialization.
            var queueHandlers = GetTypesWith<IBrokeredMessageHandler>();

            foreach (var type in queueHandlers)
                RegisterQueueHandler(kernel.Get(type) as IBrokeredMessageHandler);
        }

        public static void RegisterTransportMessageHandler(ITransportMessageHandler handler)
        {
            if (!config.UsesTransportListener)
                return;

            transportListener?.Register(handler);
        }

        public static void RegisterAllTransportMessageHandlers()
        {
            if (!config.UsesTransportListener)
                return;

            var handlers = GetTypesWith<ITransportMessageHandler>();

            foreach (var type in handlers)
                RegisterTransportMessageHandler(kernel.Get(type) as ITransportMessageHandler);
        }

        public static void RegisterIXTEVEXModule(IOTXModule module)
        {
            // Modules added after StartIXTEVEX are not initialized for that run, but StopIXTEVEX
            // still uninitializes them.
            initializers.Add(module);
        }

        public static void RegisterAllIXTEVEXModules()
        {
            // Call before StartIXTEVEX; the kernel from RegisterIXTEVEX resolves each module.
            var modules = GetTypesWith<IOTXModule>();

            foreach (var type in modules)
            {
                var module = kernel.Get(type) as IOTXModule;

                RegisterIXTEVEXModule(module);
            }
        }

        public static void RegisterAuthRequest<AuthRequest>() where AuthRequest : IAuthRequest
        {
            kernel.Rebind<IAuthRequest>().To<AuthRequest>();
        }

        public static void RegisterAuthRequest(Func<Ninject.Activation.IContext, IAuthRequest> factory)
        {
            kernel.Rebind<IAuthRequest>().ToMethod(factory);
        }

        private static IEnumerable<Type> GetTypesWith<T>()
        {
            // Keeps only concrete, closed types assignable to T, since the kernel cannot
            // instantiate abstract classes or open generics.
            return GetAllTypes().Where(type => typeof(T).IsAssignableFrom(type) && !type.IsAbstract && !type.ContainsGenericParameters);
        }

        private static IEnumerable<Type> GetAllTypes()
        {
            // Searches only assemblies already loaded into the current AppDomain, and only class
            // types, so structs never match.
            return AppDomain.CurrentDomain.GetAssemblies().SelectMany(assembly => assembly.GetTypes()).Where(type => type.IsClass && type != typeof(object));
        }
    }
}
