/*
 * Configures the Ninject kernel. Every class in this assembly is first bound to its default
 * interface by convention. Three services are then rebound as singletons. The rebinds must come
 * after the convention scan so that they replace its bindings. The cache and the listener receive
 * factories rather than instances, so they can create fresh objects later.
 */
using System;

using AlneBex.Core.Client.Authentication;
using AlneBex.Core.Client.Authentication.Cache;
using AlneBex.Core.Client.Threading;
using AlneBex.Core.Client.Transport;
using AlneBex.Client.Relay;
using AlneBex.Client.Relay.KillSwitch;

using Ninject;
using Ninject.Extensions.Conventions;
using Ninject.Modules;

namespace AlneBex.Core.Client.Composition {
	public class MainModule : NinjectModule {
		public override void Load () {
			Kernel.Bind(x => {
				x.FromThisAssembly().SelectAllClasses().BindDefaultInterface();
			});

			Rebind<IAuthenticationCache>().ToMethod(ctx => new AuthenticationCache(ctx.Kernel.Get<Func<IAuthClient>>())).InSingletonScope();
            Rebind<ITransportListener>().ToMethod(ctx => new TransportListener(
                ctx.Kernel.Get<Func<ICancellationTokenSource>>(),
                ctx.Kernel.Get<Func<ITransportConnection>>(),
                ctx.Kernel.Get<global::Common.Logging.ILoggerFactoryAdapter> ()
            )).InSingletonScope();

            Rebind<IHttpKillSwitch>().To<HttpKillSwitch>().InSingletonScope();
        }
	}
}
