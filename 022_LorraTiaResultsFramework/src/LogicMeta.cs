using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace LorraTia.Results.Framework
{
    /// <summary>
    /// A loaded business logic class: its table, version and custom methods.
    /// </summary>
    public class LogicClass
    {
        public Type type;
        public string table;
        public Version version;
        public Dictionary<string, MethodInfo> customMethods = new Dictionary<string, MethodInfo>();
        public Dictionary<string, MethodInfo> customKeyMethods = new Dictionary<string, MethodInfo>();

        public LogicClass(Type type)
        {
            this.type = type;
            table = type.GetCustomAttribute<Table>()?.table.ToLower();
            version = type.GetCustomAttribute<Revision>()?.version;
            foreach (MethodInfo method in type.GetMethods())
            {
                var custom = method.GetCustomAttribute<CustomMethod>();
                if (custom != null) customMethods[custom.name.ToLower()] = method;
                var customKey = method.GetCustomAttribute<CustomKeyMethod>();
                if (customKey != null) customKeyMethods[customKey.name.ToLower()] = method;
            }
        }

        public BaseBusinessLogic getInstance()
        {
            return (BaseBusinessLogic)Activator.CreateInstance(type);
        }

        public bool hasCustomMethod(string name)
        {
            return customMethods.ContainsKey(name);
        }

        public bool hasCustomKeyMethod(string name)
        {
            return customKeyMethods.ContainsKey(name);
        }
    }

    /// <summary>
    /// Finds the [Logic] classes of the logic assemblies, keyed by their lower-case endpoint.
    /// </summary>
    public static class LogicMeta
    {
        private static Dictionary<string, LogicClass> logicLookup = new Dictionary<string, LogicClass>();
        private static Dictionary<string, LogicClass> customEndpointLookup = new Dictionary<string, LogicClass>();

        public static void init(Assembly[] logicAssemblies)
        {
            logicLookup = new Dictionary<string, LogicClass>();
            customEndpointLookup = new Dictionary<string, LogicClass>();
            foreach (Assembly item in logicAssemblies ?? new Assembly[0])
            {
                foreach (Type t in item.GetTypes().Where(x => x.GetCustomAttribute<Logic>() != null))
                {
                    loadClass(t);
                }
            }
        }

        public static void loadClass(Type t)
        {
            if (!typeof(BaseBusinessLogic).IsAssignableFrom(t))
            {
                throw new UnexpectedException(string.Format("The class {0} is marked as a logic class but does not inherit {1}.", t.Name, nameof(BaseBusinessLogic)), ApiError.UNKNOWN);
            }
            if (t.GetCustomAttribute<Revision>() == null)
            {
                throw new UnexpectedException(string.Format("The logic class {0} is missing a {1} attribute.", t.Name, nameof(Revision)), ApiError.UNKNOWN);
            }
            var logic = new LogicClass(t);
            var endpoint = t.GetCustomAttribute<Endpoint>()?.endpoint;
            if (endpoint != null)
            {
                logicLookup[endpoint.ToLower()] = logic;
            }
            var customEndpoint = t.GetCustomAttribute<CustomEndpoint>()?.endpoint;
            if (customEndpoint != null)
            {
                customEndpointLookup[customEndpoint.ToLower()] = logic;
            }
        }

        public static bool hasClass(string endpoint)
        {
            return logicLookup.ContainsKey(endpoint);
        }

        public static LogicClass getClass(string endpoint)
        {
            LogicClass logic;
            if (!logicLookup.TryGetValue(endpoint, out logic))
            {
                throw new UnexpectedException(string.Format("The requested logic class \"{0}\" does not exist.", endpoint), ApiError.UNKNOWN);
            }
            return logic;
        }

        public static LogicClass getCustomEndpointClass(string endpoint)
        {
            LogicClass logic;
            if (!customEndpointLookup.TryGetValue(endpoint, out logic))
            {
                throw new UnexpectedException(string.Format("An attempt was made to access the endpoint \"{0}\", which no logic class has.", endpoint), ApiError.UNKNOWN);
            }
            return logic;
        }

        public static Version getVersion(string endpoint)
        {
            return getClass(endpoint).version;
        }
    }
}
