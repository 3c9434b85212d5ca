using System;

namespace LorraTia.Results.Framework
{
    /// <summary>
    /// Version of a logic, ORM, process or integration class; a higher one replaces a loaded class.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, Inherited = false)]
    public class Revision : Attribute
    {
        public Version version;
        public Revision(string version)
        {
            this.version = new Version(version.Trim());
        }
    }

    /// <summary>
    /// Marks a business logic class for LogicMeta.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, Inherited = false)]
    public class Logic : Attribute
    {
    }

    /// <summary>
    /// The database table a logic class works on.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, Inherited = false)]
    public class Table : Attribute
    {
        public string table;
        public Table(string table)
        {
            this.table = table;
        }
    }

    /// <summary>
    /// The URL segment that reaches a logic class.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, Inherited = false)]
    public class Endpoint : Attribute
    {
        public string endpoint;
        public Endpoint(string endpoint)
        {
            this.endpoint = endpoint;
        }
    }

    /// <summary>
    /// The URL segment of a logic class that has no table, only custom methods.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, Inherited = false)]
    public class CustomEndpoint : Attribute
    {
        public string endpoint;
        public CustomEndpoint(string endpoint)
        {
            this.endpoint = endpoint;
        }
    }

    /// <summary>
    /// A method called as endpoint/method (args, user[, query params]).
    /// </summary>
    [AttributeUsage(AttributeTargets.Method)]
    public class CustomMethod : Attribute
    {
        public string name;
        public CustomMethod(string name)
        {
            this.name = name;
        }
    }

    /// <summary>
    /// A method called as endpoint/method/key (key, args, user[, query params]).
    /// </summary>
    [AttributeUsage(AttributeTargets.Method)]
    public class CustomKeyMethod : Attribute
    {
        public string name;
        public CustomKeyMethod(string name)
        {
            this.name = name;
        }
    }
}
