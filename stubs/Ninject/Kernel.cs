// Stand-in for Ninject (StandardKernel, bindings, modules, Func<T> factories, convention binding):
// a small kernel that resolves bindings and constructor injection. Only the members the server parts call.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using Ninject.Activation;
using Ninject.Modules;
using Ninject.Syntax;

namespace Ninject
{
    public class ActivationException : Exception
    {
        public ActivationException(string message, Exception inner = null) : base(message, inner) { }
    }

    public interface IBindingRoot
    {
        IBindingToSyntax<T> Bind<T>();
        IBindingToSyntax<T> Rebind<T>();
    }

    public interface IResolutionRoot
    {
        object Get(Type service);
    }

    public interface IKernel : IBindingRoot, IResolutionRoot, IDisposable
    {
        void Bind(Type service, Func<IContext, object> factory);
        void Load(params Assembly[] assemblies);
    }

    public static class ResolutionExtensions
    {
        public static T Get<T>(this IResolutionRoot root) => (T)root.Get(typeof(T));
    }

    public class StandardKernel : IKernel, IContext
    {
        class Binding { public Func<IContext, object> Factory; public bool Singleton; public object Instance; }

        readonly Dictionary<Type, List<Binding>> bindings = new Dictionary<Type, List<Binding>>();
        readonly object sync = new object();

        public IKernel Kernel => this;

        public IBindingToSyntax<T> Bind<T>() => new BindingSyntax<T>(this, false);
        public IBindingToSyntax<T> Rebind<T>() => new BindingSyntax<T>(this, true);

        public void Bind(Type service, Func<IContext, object> factory) => Add(service, factory, false);

        internal Action<bool> Add(Type service, Func<IContext, object> factory, bool replace)
        {
            var binding = new Binding { Factory = factory };
            lock (sync)
            {
                if (replace || !bindings.ContainsKey(service)) bindings[service] = new List<Binding>();
                bindings[service].Add(binding);
            }
            return singleton => binding.Singleton = singleton;
        }

        public void Load(params Assembly[] assemblies)
        {
            foreach (var type in assemblies.SelectMany(a => a.GetTypes()).Where(t => typeof(NinjectModule).IsAssignableFrom(t) && !t.IsAbstract))
            {
                var module = (NinjectModule)Activator.CreateInstance(type);
                module.Kernel = this;
                module.Load();
            }
        }

        public object Get(Type service)
        {
            List<Binding> found;
            lock (sync) bindings.TryGetValue(service, out found);
            if (found != null && found.Count > 1)
                throw new ActivationException("More than one matching binding is available for " + service);
            if (found != null && found.Count == 1)
            {
                var b = found[0];
                if (!b.Singleton) return b.Factory(this);
                lock (b) return b.Instance ?? (b.Instance = b.Factory(this));
            }
            if (service == typeof(IKernel) || service == typeof(IResolutionRoot)) return this;
            if (service.IsGenericType && service.GetGenericTypeDefinition() == typeof(Func<>))
            {
                var target = service.GetGenericArguments()[0];
                var call = System.Linq.Expressions.Expression.Convert(System.Linq.Expressions.Expression.Call(
                    System.Linq.Expressions.Expression.Constant(this), typeof(StandardKernel).GetMethod("Get"),
                    System.Linq.Expressions.Expression.Constant(target)), target);
                return System.Linq.Expressions.Expression.Lambda(service, call).Compile();
            }
            if (service.IsClass && !service.IsAbstract) return Create(service);
            throw new ActivationException("No binding is available for " + service);
        }

        /// <summary>Constructor injection: the public constructor with the most parameters that all resolve.</summary>
        internal object Create(Type type)
        {
            Exception last = null;
            foreach (var ctor in type.GetConstructors().OrderByDescending(c => c.GetParameters().Length))
            {
                object[] args;
                try { args = ctor.GetParameters().Select(p => Get(p.ParameterType)).ToArray(); }
                catch (ActivationException e) { last = e; continue; }
                return ctor.Invoke(args);
            }
            throw new ActivationException("Cannot activate " + type, last);
        }

        public void Dispose() { lock (sync) bindings.Clear(); }
    }
}

namespace Ninject.Activation
{
    public interface IContext { IKernel Kernel { get; } }
}

namespace Ninject.Syntax
{
    public interface IBindingInSyntax<T> { void InSingletonScope(); }

    public interface IBindingToSyntax<T>
    {
        IBindingInSyntax<T> To<TImplementation>() where TImplementation : T;
        IBindingInSyntax<T> ToMethod(Func<IContext, T> method);
    }

    class BindingSyntax<T> : IBindingToSyntax<T>, IBindingInSyntax<T>
    {
        readonly StandardKernel kernel; readonly bool replace; Action<bool> scope;
        public BindingSyntax(StandardKernel kernel, bool replace) { this.kernel = kernel; this.replace = replace; }
        public IBindingInSyntax<T> To<TImplementation>() where TImplementation : T
        {
            scope = kernel.Add(typeof(T), ctx => kernel.Create(typeof(TImplementation)), replace);
            return this;
        }
        public IBindingInSyntax<T> ToMethod(Func<IContext, T> method)
        {
            scope = kernel.Add(typeof(T), ctx => method(ctx), replace);
            return this;
        }
        public void InSingletonScope() => scope(true);
    }
}

namespace Ninject.Modules
{
    public abstract class NinjectModule
    {
        public IKernel Kernel { get; set; }
        public abstract void Load();
        public IBindingToSyntax<T> Bind<T>() => Kernel.Bind<T>();
        public IBindingToSyntax<T> Rebind<T>() => Kernel.Rebind<T>();
    }
}

namespace Ninject.Extensions.Conventions
{
    /// <summary>Convention binding: FromThisAssembly().SelectAllClasses().BindDefaultInterface() binds class Name to interface IName.</summary>
    public class ConventionSyntax
    {
        readonly IKernel kernel; IEnumerable<Type> types = Enumerable.Empty<Type>();
        internal ConventionSyntax(IKernel kernel) { this.kernel = kernel; }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public ConventionSyntax FromThisAssembly()
        {
            types = types.Concat(Assembly.GetCallingAssembly().GetExportedTypes());
            return this;
        }

        public ConventionSyntax SelectAllClasses()
        {
            types = types.Where(t => t.IsClass && !t.IsAbstract && !t.IsGenericTypeDefinition);
            return this;
        }

        public void BindDefaultInterface()
        {
            foreach (var type in types.ToList())
            {
                var service = type.GetInterfaces().FirstOrDefault(i => i.Name == "I" + type.Name);
                var impl = type;
                if (service != null)
                    kernel.Bind(service, ctx => ((StandardKernel)ctx.Kernel).Create(impl));
            }
        }
    }

    public static class ExtensionsForIKernel
    {
        public static void Bind(this IKernel kernel, Action<ConventionSyntax> configure) => configure(new ConventionSyntax(kernel));
    }
}
