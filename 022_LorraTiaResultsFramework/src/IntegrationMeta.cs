using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Reflection;
using System.Threading;
using System.Linq;

namespace LorraTia.Results.Framework
{
    public class AuthenticationResult
    {
        public string token;

        public DateTime expiration;
    }

    /// <summary>
    /// The class that contains a user's style of authentication
    /// </summary>
    /// <remarks>Must be extended</remarks>
    public abstract class UserModel
    {
        public abstract string getIdentifier();

        public abstract DateTime getTokenExpiration();
    }

    public abstract class IntegrationGlobalConfigurationSettings
    {

    }

    public abstract class IntegrationUserConfigurationSettings
    {
        public string userid;
    }

    /// <summary>
    /// Attribute for denoting an integration controller name
    /// </summary>
    /// <remarks></remarks>
    [AttributeUsage(AttributeTargets.Class, Inherited = false)]
    public class IntegrationName : Attribute
    {
        private string _name;
        /// <summary>
        /// The name and unique identifier of the class.
        ///
        /// Can contain spaces and Unicode characters.
        /// Capital and lowercase letters are unique.
        /// Must be less than 32 characters long.
        /// Cannot contain a colon character.
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public string name
        {
            get
            {
                return _name;
            }

            set
            {
                _name = value;
            }
        }

        /// <summary>
        /// Creates an attribute with the specified name.
        /// </summary>
        /// <param name="name"></param>
        /// <remarks></remarks>
        public IntegrationName(string name)
        {
            this.name = name;
        }
    }

    /// <summary>
    /// Attribute for denoting a custom event callback.
    /// </summary>
    /// <remarks></remarks>
    [AttributeUsage(AttributeTargets.Method, Inherited = false)]
    public class EventName : Attribute
    {
        private string _name;
        /// <summary>
        /// The name of the event being subscribed to.
        ///
        /// The names "RecordSaved", "RecordOpened", "RecordEdited", "RecordAdded",
        /// "DataRefreshed", "GlobalConfigurationChanged", "UserConfigurationChanged",
        /// "SystemInitialized" and "SystemTerminated" are case sensitive
        /// and subscribe to system events.
        ///
        /// Can contain spaces and Unicode characters.
        /// Capital and lowercase letters are unique.
        /// Must be less than 32 characters long.
        /// Cannot contain a colon character.
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public string name
        {
            get
            {
                return _name;
            }

            set
            {
                _name = value;
            }
        }

        /// <summary>
        /// Creates an attribute with the specified name.
        /// </summary>
        /// <param name="name"></param>
        /// <remarks></remarks>
        public EventName(string name)
        {
            this.name = name;
        }
    }

    /// <summary>
    /// Attribute for denoting a custom async event callback.
    /// </summary>
    /// <remarks></remarks>
    [AttributeUsage(AttributeTargets.Method, Inherited = false)]
    public class AsyncEventName : Attribute
    {
        private string _name;
        /// <summary>
        /// The name of the event being subscribed to.
        ///
        /// The names "RecordSaved", "RecordOpened", "RecordEdited", "RecordAdded",
        /// "DataRefreshed", "GlobalConfigurationChanged", "UserConfigurationChanged",
        /// "SystemInitialized" and "SystemTerminated" are case sensitive
        /// and subscribe to system events.
        ///
        /// Can contain spaces and Unicode characters.
        /// Capital and lowercase letters are unique.
        /// Must be less than 32 characters long.
        /// Cannot contain a colon character.
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public string name
        {
            get
            {
                return _name;
            }

            set
            {
                _name = value;
            }
        }

        /// <summary>
        /// Creates an attribute with the specified name.
        /// </summary>
        /// <param name="name"></param>
        /// <remarks></remarks>
        public AsyncEventName(string name)
        {
            this.name = name;
        }
    }

    /// <summary>
    /// Attribute for denoting a event that can be subscribed to.
    /// </summary>
    /// <remarks></remarks>
    [AttributeUsage(AttributeTargets.Event, Inherited = false)]
    public class Subscribeable : Attribute
    {
        private string _name;
        /// <summary>
        /// The name of the event being subscribed.
        ///
        /// The names "RecordSaved", "RecordOpened", "RecordEdited", "RecordAdded",
        /// "DataRefreshed", "GlobalConfigurationChanged", "UserConfigurationChanged",
        /// "SystemInitialized" and "SystemTerminated" are case sensitive
        /// and are reserved for system events.
        ///
        /// Can contain spaces and Unicode characters.
        /// Capital and lowercase letters are unique.
        /// Must be less than 32 characters long.
        /// Cannot contain a colon character.
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public string name
        {
            get
            {
                return _name;
            }

            set
            {
                _name = value;
            }
        }

        /// <summary>
        /// Creates an attribute with the specified name.
        /// </summary>
        /// <param name="name"></param>
        /// <remarks></remarks>
        public Subscribeable(string name)
        {
            this.name = name;
        }
    }

    /// <summary>
    /// A class that stores information about integration events.
    /// </summary>
    /// <remarks></remarks>
    public abstract class IntegrationEventArgs
    {

    }

    /// <summary>
    /// A class that stores information about record saved events.
    /// </summary>
    /// <remarks></remarks>
    public class RecordSavedEventArgs : IntegrationEventArgs
    {
        public string table;
        public string type;
        public object identifier;
    }

    /// <summary>
    /// A class that stores information about record open events.
    /// </summary>
    /// <remarks></remarks>
    public class RecordOpenedEventArgs : IntegrationEventArgs
    {

    }

    /// <summary>
    /// A class that stores information about record edit events.
    /// </summary>
    /// <remarks></remarks>
    public class RecordEditedEventArgs : IntegrationEventArgs
    {

    }

    /// <summary>
    /// A class that stores information about a record added events.
    /// </summary>
    /// <remarks></remarks>
    public class RecordAddedEventArgs : IntegrationEventArgs
    {

    }

    /// <summary>
    /// A class that stores information about data refreshed events.
    /// </summary>
    /// <remarks></remarks>
    public class DataRefreshedEventArgs : IntegrationEventArgs
    {
        public string type;
    }

    /// <summary>
    /// A class that stores information about a system initialized event.
    /// </summary>
    /// <remarks></remarks>
    public class SystemInitializedEventArgs : IntegrationEventArgs
    {

    }

    /// <summary>
    /// A class that stores information about a system terminated event.
    /// </summary>
    /// <remarks></remarks>
    public class SystemTerminatedEventArgs : IntegrationEventArgs
    {

    }

    /// <summary>
    /// An abstract class that must be inherited by every integration.
    /// </summary>
    /// <remarks></remarks>
    public abstract class IntegrationController
    {
        /// <summary>
        /// A reference to the application window. Can be used to display
        /// notifications and information on screen.
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public IWin32Window NotificationWindow
        {
            get
            {
                return IntegrationMeta._notificationWindow;
            }
        }

        /// <summary>
        /// An event handler that runs whenever a record is saved.
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public virtual void OnRecordSaved(RecordSavedEventArgs args)
        {
        }

        /// <summary>
        /// An event handler that runs whenever a record is opened.
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public virtual void OnRecordOpened(RecordOpenedEventArgs args)
        {
        }

        /// <summary>
        /// An event handler that runs whenever a record is edited.
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public virtual void OnRecordEdited(RecordEditedEventArgs args)
        {
        }

        /// <summary>
        /// An event handler that runs whenever a record is added.
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public virtual void OnRecordAdded(RecordAddedEventArgs args)
        {
        }

        /// <summary>
        /// An event handler that runs whenever a user refreshes their data.
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public virtual void OnDataRefreshed(DataRefreshedEventArgs args)
        {
        }

        /// <summary>
        /// An event handler that runs whenever the global configuration
        /// of an abacus instance is changed
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public virtual void OnGlobalConfigurationChanged(IntegrationGlobalConfigurationSettings args)
        {
        }

        /// <summary>
        /// An event handler that runs whenever their user
        /// configuration is changed.
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public virtual void OnUserConfigurationChanged(IntegrationUserConfigurationSettings args)
        {
        }

        /// <summary>
        /// An event handler that runs whenever the abacus user interface starts.
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public virtual void OnSystemInitialized(SystemInitializedEventArgs args)
        {
        }

        /// <summary>
        /// An event handler that runs whenever the abacus user interface terminates.
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public virtual void OnSystemTerminated(SystemTerminatedEventArgs args)
        {
        }

        /// <summary>
        /// A function used to retrieve configuration settings for a particular user.
        /// </summary>
        /// <param name="userid"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        public virtual IntegrationUserConfigurationSettings getUserConfiguration(string userid)
        {
            return null;
        }

        /// <summary>
        /// A function used to retrieve global configuration settings.
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public virtual IntegrationGlobalConfigurationSettings getGlobalConfiguration()
        {
            return null;
        }
    }

    /// <summary>
    /// A class used to control the loading of integrations into the system.
    /// </summary>
    /// <remarks></remarks>
    public static class IntegrationMeta
    {
        /// <summary>
        /// A callback for functions that are executed asynchronously.
        ///
        /// </summary>
        /// <param name="args"></param>
        /// <remarks></remarks>
        public delegate void AsyncIntegrationCallback(object args);

        /// <summary>
        /// A callback for functions that subscribe to events.
        /// </summary>
        /// <param name="args"></param>
        /// <remarks></remarks>
        public delegate void IntegrationSubscriptionEvent(object args);
        private static Dictionary<string, IntegrationAttributes> _integrations;
        public static IWin32Window _notificationWindow;
        public static string Path;

        /// <summary>
        /// Loads integration assemblies into memory.
        /// </summary>
        /// <param name="integrationAssemblies"></param>
        /// <param name="notificationWindow"></param>
        /// <param name="path"></param>
        public static void init(Assembly[] integrationAssemblies, IWin32Window notificationWindow, string path)
        {
            // Path is set before the assemblies load, so integration constructors can read it.
            Path = path;
            _init(integrationAssemblies);

            // The window is set only after loading, so NotificationWindow is null inside
            // integration constructors.
            _notificationWindow = notificationWindow;
            raiseSystemInitialized(new SystemInitializedEventArgs());
        }

        /// <summary>
        /// Used for testing
        /// </summary>
        /// <param name="integrationAssembly"></param>
        public static void init(Assembly integrationAssembly)
        {
            _init(new Assembly[] { integrationAssembly });
        }

        private static void _init(Assembly[] integrationAssemblies)
        {
            // Each init replaces the registry, which drops earlier integrations and their
            // subscriptions.
            _integrations = new Dictionary<string, IntegrationAttributes>();

            foreach (Assembly container in integrationAssemblies)
            {
                _loadAssembly(container);
            }
        }

        /// <summary>
        /// A function for loading an individual class.
        /// </summary>
        /// <param name="integrationClass"></param>
        /// <remarks></remarks>
        public static void loadClass(Type integrationClass)
        {
            _loadClass(integrationClass);
        }

        private static void _loadClass(Type integrationClass)
        {
            string integrationName = integrationClass.GetCustomAttribute<IntegrationName>()?.name;
            // The version comes from the Revision attribute; it is needed to choose between
            // integrations that share a name.
            Version integrationVersion = integrationClass.GetCustomAttribute<Revision>()?.version;
            // The instance is created before any checks, so a class that fails validation still
            // runs its constructor, and a class with no public parameterless constructor throws
            // here.
            IntegrationController integrationInstance = (IntegrationController)Activator.CreateInstance(integrationClass);

            if (integrationVersion == null)
            {
                throw new UnexpectedException("Integration class " + integrationClass.Name + " is missing a " + nameof(Revision) + " attribute.", ApiError.UNKNOWN);
            }

            Dictionary<string, MethodInfo> namedEvents = new Dictionary<string, MethodInfo>();

            //We start by locating all the events
            foreach (MethodInfo method in integrationClass.GetMethods().Where((x) => x.GetCustomAttribute<EventName>() != null))
            {
                string eventName = _validateCustomEventMethod(method);
                if (namedEvents.ContainsKey(eventName))
                {
                    throw new UnexpectedException("The event name " + eventName + " is used on both " + method.Name + " and " + namedEvents[eventName].Name + ".", ApiError.UNKNOWN);
                }
                else
                {
                    namedEvents.Add(eventName, method);
                }
            }

            Dictionary<string, MethodInfo> namedAsyncEvents = new Dictionary<string, MethodInfo>();

            //We start by locating all the events
            foreach (MethodInfo method in integrationClass.GetMethods().Where((x) => x.GetCustomAttribute<AsyncEventName>() != null))
            {
                string eventName = _validateCustomAsyncEventMethod(method);
                if (namedAsyncEvents.ContainsKey(eventName))
                {
                    throw new UnexpectedException("The event name " + eventName + " is used on both " + method.Name + " and " + namedAsyncEvents[eventName].Name + ".", ApiError.UNKNOWN);
                }
                else
                {
                    namedAsyncEvents.Add(eventName, method);
                }
            }

            //We start by locating all the events
            Dictionary<string, EventInfo> subscribeableEvents = new Dictionary<string, EventInfo>();
            foreach (EventInfo eventInfo in integrationClass.GetEvents().Where((x) => x.GetCustomAttribute<Subscribeable>() != null))
            {
                string eventName = _validateSubscriptionEvent(eventInfo);
                if (subscribeableEvents.ContainsKey(eventName))
                {
                    throw new UnexpectedException("The event name " + eventName + " is used on both " + eventInfo.Name + " and " + subscribeableEvents[eventName].Name + ".", ApiError.UNKNOWN);
                }
                else
                {
                    subscribeableEvents.Add(eventName, eventInfo);
                }
            }

            // The load fails only when neither configuration getter is overridden in this class;
            // overriding one is enough. An override in an intermediate base class does not count.
            if (integrationClass.GetMethod(nameof(IntegrationController.getUserConfiguration)).DeclaringType != integrationClass && integrationClass.GetMethod(nameof(IntegrationController.getGlobalConfiguration)).DeclaringType != integrationClass)
            {
                throw new UnexpectedException("Integration class " + integrationClass.Name + " does not implement " + nameof(IntegrationController.getUserConfiguration) + " or " +
                                              nameof(IntegrationController.getGlobalConfiguration) + ". " + "At least one of these function must be overriden in an integration class.", ApiError.UNKNOWN);
            }

            // A missing IntegrationName attribute leaves name null, and the ContainsKey call below
            // then throws ArgumentNullException.
            IntegrationAttributes integration = new IntegrationAttributes()
            {
                name = integrationName,
                controller = integrationInstance,
                namedEvents = namedEvents,
                namedAsyncEvents = namedAsyncEvents,
                subscribeableEvents = subscribeableEvents,
                version = integrationVersion
            };

            // When two classes share a name, the higher Revision wins; on a tie, the first one
            // loaded stays.
            if (_integrations.ContainsKey(integrationName))
            {
                if (_integrations[integrationName].version < integration.version)
                {
                    _integrations[integrationName] = integration;
                }
            }
            else
            {
                _integrations.Add(integrationName, integration);
            }
        }

        private static void _loadAssembly(Assembly container)
        {
            // IsAssignableFrom also matches IntegrationController itself and abstract subclasses,
            // so abstract types are skipped.
            Type[] integrationClasses = container.GetTypes().Where((x) => typeof(IntegrationController).IsAssignableFrom(x) && !x.IsAbstract).ToArray();
            foreach (Type integrationClass in integrationClasses)
            {
                _loadClass(integrationClass);
            }
        }

        public static string _validateCustomEventMethod(MethodInfo method)
        {
            string eventName = method.GetCustomAttribute<EventName>().name;
            ParameterInfo[] parameters = method.GetParameters();
            if (parameters.Length != 1)
            {
                throw new UnexpectedException("Custom integration event " + method.Name + " should take exactly one parameter but takes " + parameters.Length + ".", ApiError.UNKNOWN);
            }
            // The check passes in either direction, so the parameter may be IntegrationEventArgs,
            // a base of it such as object, or a subclass.
            if (!parameters[0].ParameterType.IsAssignableFrom(typeof(IntegrationEventArgs)) && !typeof(IntegrationEventArgs).IsAssignableFrom(parameters[0].ParameterType))
            {
                throw new UnexpectedException("Custom integration event " + method.Name + " should take a single parameter of type "
                    + nameof(IntegrationEventArgs) + " or of a type that inherits from " + nameof(IntegrationEventArgs) + ". Instead it is of type " + parameters[0].ParameterType.Name, ApiError.UNKNOWN);
            }
            if (method.ReturnType != typeof(void))
            {
                throw new UnexpectedException("Custom integration event " + method.Name + " should return void, but instead returns " + method.ReturnType.Name + ".", ApiError.UNKNOWN);
            }
            return eventName;
        }

        public static string _validateCustomAsyncEventMethod(MethodInfo method)
        {
            string eventName = method.GetCustomAttribute<AsyncEventName>().name;
            ParameterInfo[] parameters = method.GetParameters();
            if (parameters.Length != 2)
            {
                throw new UnexpectedException("Custom integration event " + method.Name + " should take exactly two parameters but takes " + parameters.Length + ".", ApiError.UNKNOWN);
            }
            if (!parameters[0].ParameterType.IsAssignableFrom(typeof(IntegrationEventArgs)) && !typeof(IntegrationEventArgs).IsAssignableFrom(parameters[0].ParameterType))
            {
                throw new UnexpectedException("Custom integration event " + method.Name + " should have a first parameter of type "
                    + nameof(IntegrationEventArgs) + " or of a type that inherits from " + nameof(IntegrationEventArgs) + ". Instead it is of type " + parameters[0].ParameterType.Name, ApiError.UNKNOWN);
            }
            // The second parameter must be exactly AsyncIntegrationCallback; a compatible delegate
            // type with the same signature is rejected.
            if (parameters[1].ParameterType != typeof(AsyncIntegrationCallback))
            {
                throw new UnexpectedException("Custom integration event " + method.Name + " should take a second parameter of type "
                    + nameof(AsyncIntegrationCallback) + ". Instead it is of type " + parameters[1].ParameterType.Name, ApiError.UNKNOWN);
            }
            if (method.ReturnType != typeof(void))
            {
                throw new UnexpectedException("Custom integration event " + method.Name + " should return void, but instead returns " + method.ReturnType.Name + ".", ApiError.UNKNOWN);
            }
            return eventName;
        }

        public static string _validateSubscriptionEvent(EventInfo method)
        {
            string eventName = method.GetCustomAttribute<Subscribeable>().name;
            // The event's handler type must be exactly IntegrationSubscriptionEvent so that
            // subscribeToEvent can attach delegates of that type.
            if (method.EventHandlerType != typeof(IntegrationSubscriptionEvent))
            {
                throw new UnexpectedException("Custom subscribeable integration event " + method.Name + " should be of type " + nameof(IntegrationSubscriptionEvent) + ". " +
                    "Instead it is of type " + method.EventHandlerType.FullName + ".", ApiError.UNKNOWN);
            }
            return eventName;
        }

        /// <summary>
        /// Like the other lookups by name, an unknown integration name throws KeyNotFoundException;
        /// check with hasIntegration first.
        /// </summary>
        public static IntegrationUserConfigurationSettings getConfiguration(string integrationName, string userid)
        {
            return _integrations[integrationName].controller.getUserConfiguration(userid);
        }

        public static IntegrationGlobalConfigurationSettings getGlobalConfiguration(string integrationName)
        {
            return _integrations[integrationName].controller.getGlobalConfiguration();
        }

        public static bool hasIntegration(string integrationName)
        {
            return _integrations.ContainsKey(integrationName);
        }

        public static Version getVersion(string integrationName)
        {
            return _integrations[integrationName].version;
        }
        /// <summary>
        /// True only when the loaded class itself declares the override; an override inherited from
        /// an intermediate class reports false.
        /// </summary>
        public static bool handlesRecordSaved(string integrationName)
        {
            Type intType = _integrations[integrationName].controller.GetType();
            return intType.GetMethod(nameof(IntegrationController.OnRecordSaved)).DeclaringType == intType;
        }

        public static bool handlesRecordOpened(string integrationName)
        {
            Type intType = _integrations[integrationName].controller.GetType();
            return intType.GetMethod(nameof(IntegrationController.OnRecordOpened)).DeclaringType == intType;
        }

        public static bool handlesRecordEdited(string integrationName)
        {
            Type intType = _integrations[integrationName].controller.GetType();
            return intType.GetMethod(nameof(IntegrationController.OnRecordEdited)).DeclaringType == intType;
        }

        public static bool handlesRecordAdded(string integrationName)
        {
            Type intType = _integrations[integrationName].controller.GetType();
            return intType.GetMethod(nameof(IntegrationController.OnRecordAdded)).DeclaringType == intType;
        }

        public static bool handlesDataRefreshed(string integrationName)
        {
            Type intType = _integrations[integrationName].controller.GetType();
            return intType.GetMethod(nameof(IntegrationController.OnDataRefreshed)).DeclaringType == intType;
        }

        public static bool handlesGlobalConfigurationChanged(string integrationName)
        {
            Type intType = _integrations[integrationName].controller.GetType();
            return intType.GetMethod(nameof(IntegrationController.OnGlobalConfigurationChanged)).DeclaringType == intType;
        }

        public static bool handlesUserConfigurationChanged(string integrationName)
        {
            Type intType = _integrations[integrationName].controller.GetType();
            return intType.GetMethod(nameof(IntegrationController.OnUserConfigurationChanged)).DeclaringType == intType;
        }

        public static bool handlesSystemInitialized(string integrationName)
        {
            Type intType = _integrations[integrationName].controller.GetType();
            return intType.GetMethod(nameof(IntegrationController.OnSystemInitialized)).DeclaringType == intType;
        }

        public static bool handlesSystemTerminated(string integrationName)
        {
            Type intType = _integrations[integrationName].controller.GetType();
            return intType.GetMethod(nameof(IntegrationController.OnSystemTerminated)).DeclaringType == intType;
        }

        public static void subscribeToEvent(string eventName, string integrationName, IntegrationSubscriptionEvent delegateFunction)
        {
            if (eventName == null)
            {
                throw new ArgumentNullException(nameof(eventName));
            }
            else if (integrationName == null)
            {
                throw new ArgumentNullException(nameof(integrationName));
            }
            else if (delegateFunction == null)
            {
                throw new ArgumentNullException(nameof(delegateFunction));
            }

            IntegrationAttributes integration = _integrations[integrationName];
            // Adds the handler to the controller instance's event, so it lives as long as the
            // loaded controller; an unknown event name throws KeyNotFoundException.
            integration.subscribeableEvents[eventName].AddEventHandler(integration.controller, delegateFunction);
        }

        public static void unsubscribeFromEvent(string eventName, string integrationName, IntegrationSubscriptionEvent delegateFunction)
        {
            if (eventName == null)
            {
                throw new ArgumentNullException(nameof(eventName));
            }
            else if (integrationName == null)
            {
                throw new ArgumentNullException(nameof(integrationName));
            }
            else if (delegateFunction == null)
            {
                throw new ArgumentNullException(nameof(delegateFunction));
            }

            IntegrationAttributes integration = _integrations[integrationName];
            integration.subscribeableEvents[eventName].RemoveEventHandler(integration.controller, delegateFunction);
        }

        /// <summary>
        /// Broadcasts to every integration that registered this name and skips the rest; handlers
        /// run one at a time on the calling thread.
        /// </summary>
        public static void raiseCustomEvent(string eventName, IntegrationEventArgs args)
        {
            foreach (IntegrationAttributes integration in _integrations.Values)
            {
                if (integration.namedEvents.ContainsKey(eventName))
                {
                    // Invoke wraps any exception from the handler in TargetInvocationException,
                    // and one failure stops the remaining integrations.
                    integration.namedEvents[eventName].Invoke(integration.controller, new object[] { args });
                }
            }
        }

        public static void raiseCustomEvent(string eventName, string integrationName, IntegrationEventArgs args)
        {
            IntegrationAttributes integration = _integrations[integrationName];
            // The targeted version throws KeyNotFoundException when this integration did not
            // register the event.
            integration.namedEvents[eventName].Invoke(integration.controller, new object[] { args });
        }

        public static void raiseAsyncEvent(string eventName, string integrationName, IntegrationEventArgs args, AsyncIntegrationCallback callback)
        {
            IntegrationAttributes integration = _integrations[integrationName];
            MethodInfo asyncEvent = integration.namedAsyncEvents[eventName];
            // Each call starts a new foreground thread, which can keep the process running until
            // the handler returns; the callback is invoked on that thread, not the UI thread.
            new Thread(delegate ()
            {
                // An exception from the handler is caught here so it does not end the process.
                try
                {
                    asyncEvent.Invoke(integration.controller, new object[] { args, callback });
                }
                catch (Exception)
                {
                }
            }).Start();
        }

        /// <summary>
        /// Calls every integration, including those that kept the empty base handler; use
        /// handlesRecordSaved to tell which ones override it.
        /// </summary>
        public static void raiseRecordSaved(RecordSavedEventArgs args)
        {
            foreach (IntegrationAttributes integration in _integrations.Values)
            {
                integration.controller.OnRecordSaved(args);
            }
        }

        public static void raiseRecordSaved(string integrationName, RecordSavedEventArgs args)
        {
            _integrations[integrationName].controller.OnRecordSaved(args);
        }

        public static void raiseRecordOpened(RecordOpenedEventArgs args)
        {
            foreach (IntegrationAttributes integration in _integrations.Values)
            {
                integration.controller.OnRecordOpened(args);
            }
        }

        public static void raiseRecordOpened(string integrationName, RecordOpenedEventArgs args)
        {
            _integrations[integrationName].controller.OnRecordOpened(args);
        }

        public static void raiseRecordEdited(RecordEditedEventArgs args)
        {
            foreach (IntegrationAttributes integration in _integrations.Values)
            {
                integration.controller.OnRecordEdited(args);
            }
        }

        public static void raiseRecordEdited(string integrationName, RecordEditedEventArgs args)
        {
            _integrations[integrationName].controller.OnRecordEdited(args);
        }

        public static void raiseRecordAdded(RecordAddedEventArgs args)
        {
            foreach (IntegrationAttributes integration in _integrations.Values)
            {
                integration.controller.OnRecordAdded(args);
            }
        }

        public static void raiseRecordAdded(string integrationName, RecordAddedEventArgs args)
        {
            _integrations[integrationName].controller.OnRecordAdded(args);
        }

        public static void raiseDataRefreshed(DataRefreshedEventArgs args)
        {
            foreach (IntegrationAttributes integration in _integrations.Values)
            {
                integration.controller.OnDataRefreshed(args);
            }
        }

        public static void raiseDataRefreshed(string integrationName, DataRefreshedEventArgs args)
        {
            _integrations[integrationName].controller.OnDataRefreshed(args);
        }

        /// <summary>
        /// Runs only after init has set the notification window, so handlers can use
        /// NotificationWindow.
        /// </summary>
        public static void raiseSystemInitialized(SystemInitializedEventArgs args)
        {
            foreach (IntegrationAttributes integration in _integrations.Values)
            {
                integration.controller.OnSystemInitialized(args);
            }
        }

        public static void raiseSystemTerminated(SystemTerminatedEventArgs args)
        {
            foreach (IntegrationAttributes integration in _integrations.Values)
            {
                integration.controller.OnSystemTerminated(args);
            }
        }

        /// <summary>
        /// Pushes new settings into the integration by calling its change handler; nothing is
        /// stored here.
        /// </summary>
        public static void setUserConfiguration(string integrationName, IntegrationUserConfigurationSettings settings)
        {
            _integrations[integrationName].controller.OnUserConfigurationChanged(settings);
        }

        public static void setGlobalConfiguration(string integrationName, IntegrationGlobalConfigurationSettings settings)
        {
            _integrations[integrationName].controller.OnGlobalConfigurationChanged(settings);
        }

        public static IntegrationController getIntegrationInstance(string integrationName)
        {
            return _integrations[integrationName].controller;
        }
    }

    /// <summary>
    /// The record kept per loaded integration: its single controller instance, the events found by
    /// reflection, and its Revision version.
    /// </summary>
    public class IntegrationAttributes
    {
        public string name;
        public IntegrationController controller;
        public Dictionary<string, MethodInfo> namedEvents;
        public Dictionary<string, MethodInfo> namedAsyncEvents;
        public Dictionary<string, EventInfo> subscribeableEvents;
        public Version version;
    }
}
