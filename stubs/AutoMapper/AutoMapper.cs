// Stand-in for the AutoMapper 3/4 API (Profile.Configure, ConfigurationStore, IMappingEngine, MappingEngine):
// maps the members named by ForMember/MapFrom, and the other writable properties by equal name. Called members only.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using AutoMapper.Mappers;

namespace AutoMapper
{
    public class AutoMapperMappingException : Exception
    {
        public AutoMapperMappingException(string message) : base(message) { }
    }

    public class TypeMap
    {
        public Type SourceType, DestinationType;
        public readonly Dictionary<string, Func<object, object>> Members = new Dictionary<string, Func<object, object>>();
    }

    public interface IMemberConfigurationExpression<TSource>
    {
        void MapFrom<TMember>(Expression<Func<TSource, TMember>> sourceMember);
    }

    public interface IMappingExpression<TSource, TDestination>
    {
        IMappingExpression<TSource, TDestination> ForMember(Expression<Func<TDestination, object>> destinationMember,
            Action<IMemberConfigurationExpression<TSource>> memberOptions);
    }

    class MappingExpression<TSource, TDestination> : IMappingExpression<TSource, TDestination>, IMemberConfigurationExpression<TSource>
    {
        public readonly TypeMap Map = new TypeMap { SourceType = typeof(TSource), DestinationType = typeof(TDestination) };
        Func<object, object> from;

        public IMappingExpression<TSource, TDestination> ForMember(Expression<Func<TDestination, object>> destinationMember,
            Action<IMemberConfigurationExpression<TSource>> memberOptions)
        {
            var body = destinationMember.Body is UnaryExpression u ? u.Operand : destinationMember.Body;
            memberOptions(this);
            Map.Members[((MemberExpression)body).Member.Name] = from;
            return this;
        }

        public void MapFrom<TMember>(Expression<Func<TSource, TMember>> sourceMember)
        {
            var f = sourceMember.Compile();
            from = src => f((TSource)src);
        }
    }

    public class Profile
    {
        internal readonly List<TypeMap> TypeMaps = new List<TypeMap>();

        protected virtual void Configure() { }

        internal void Initialize() => Configure();

        protected IMappingExpression<TSource, TDestination> CreateMap<TSource, TDestination>()
        {
            var expression = new MappingExpression<TSource, TDestination>();
            TypeMaps.Add(expression.Map);
            return expression;
        }
    }

    /// <summary>Named only through a using alias.</summary>
    public static class Mapper { }

    public class TypeMapFactory { }

    public class ConfigurationStore
    {
        internal readonly List<TypeMap> TypeMaps = new List<TypeMap>();

        public ConfigurationStore(TypeMapFactory typeMapFactory, IEnumerable<IObjectMapper> mappers) { }

        public void AddProfile(Profile profile)
        {
            profile.Initialize();
            TypeMaps.AddRange(profile.TypeMaps);
        }
    }

    public interface IMappingEngine
    {
        TDestination Map<TSource, TDestination>(TSource source, TDestination destination);
    }

    public class MappingEngine : IMappingEngine
    {
        readonly ConfigurationStore configuration;

        public MappingEngine(ConfigurationStore configuration) { this.configuration = configuration; }

        public TDestination Map<TSource, TDestination>(TSource source, TDestination destination)
        {
            var map = configuration.TypeMaps.FirstOrDefault(m => m.SourceType.IsInstanceOfType(source) && m.DestinationType.IsInstanceOfType(destination))
                ?? throw new AutoMapperMappingException("Missing type map configuration: " + typeof(TSource) + " -> " + typeof(TDestination));
            foreach (var property in map.DestinationType.GetProperties().Where(p => p.CanWrite))
            {
                if (map.Members.TryGetValue(property.Name, out var from))
                    property.SetValue(destination, from(source));
                else
                {
                    var sourceProperty = map.SourceType.GetProperty(property.Name);
                    if (sourceProperty != null && sourceProperty.CanRead && property.PropertyType.IsAssignableFrom(sourceProperty.PropertyType))
                        property.SetValue(destination, sourceProperty.GetValue(source));
                }
            }
            return destination;
        }
    }
}

namespace AutoMapper.Mappers
{
    public interface IObjectMapper { }

    public static class MapperRegistry
    {
        public static readonly IList<IObjectMapper> Mappers = new List<IObjectMapper>();
    }
}
