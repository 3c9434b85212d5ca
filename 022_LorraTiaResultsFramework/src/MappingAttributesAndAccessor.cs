/*
 * Declares the attributes that mark a class as a table mapping and its public fields as columns.
 * It also declares DynamicAccessor, which compiles a typed getter and setter for one field or
 * property so that callers can read and write it through object-typed calls. MappingMeta reads
 * these attributes to build columns and creates one DynamicAccessor for each column field.
 */
using System;
using System.Text;

using System.Reflection;
using System.Reflection.Emit;
using System.Linq.Expressions;
using System.Runtime.CompilerServices;

namespace LorraTia.Results.Framework
{
  [AttributeUsage(AttributeTargets.Class, Inherited=false)]
  public class MappingClass : Attribute {
    /// <summary>
    /// Lookup key for the class; MappingMeta lowercases it and uses it as the table name.
    /// </summary>
    public string table { get { return _table; } set { _table = value; } }
    /// <summary>
    /// Optional; when it is non-empty, MappingMeta passes it to Schema as the table's other name,
    /// which is stored as pluralName for existing tables.
    /// </summary>
    public string name { get { return _name; } set { _name = value; } }

    public MappingClass(string table) {
      this.table = table;
    }

    public MappingClass(string table, string name) {
      this.table = table;
      this.name = name;
    }

    private string _table;
    private string _name;
  }

  [AttributeUsage(AttributeTargets.Field, Inherited=false)]
  public class Field : Attribute {    
    /// <summary>
    /// Column name; MappingMeta lowercases it, so "FirstName" and "firstname" refer to the same
    /// column.
    /// </summary>
    public string name { get { return _name; } set { _name = value; } }

    public Field(string name) {
      this.name = name;
    }

    private string _name;
  }

  [AttributeUsage(AttributeTargets.Field, Inherited=false)]
  public class NotNull : Attribute {}

  [AttributeUsage(AttributeTargets.Field, Inherited=false)]
  public class PrimaryKey : Attribute {}

  [AttributeUsage(AttributeTargets.Field, Inherited=false)]
  public class SqlType : Attribute {
    public int maxchars { get { return _maxchars; } set { _maxchars = value; } }
    public string type { get { return _type; } set { _type = value; } }

    /// <summary>
    /// maxchars defaults to -1, and MappingMeta.fieldToColumn passes it on unchanged as the column
    /// length.
    /// </summary>
    public SqlType(string type, int maxchars = -1) {
      this.type = type;
      this.maxchars = maxchars;
    }

    private int _maxchars;
    private string _type;
  }

  

  public class DynamicAccessor {
    /// <summary>
    /// The compiled setter passes the target member as this method's out argument, so the value is
    /// written into the member itself.
    /// </summary>
    static void ValueAssigner<T>(out T dest, T src) {
      dest = src;
    }

    /// <summary>
    /// Generic definition that each constructor closes over the member's type with
    /// MakeGenericMethod.
    /// </summary>
    static MethodInfo assignmentMethodRef = typeof(DynamicAccessor).GetMethod("ValueAssigner", BindingFlags.NonPublic | BindingFlags.Static);

    private Func<Object, Object> getter;
    private Action<Object, Object> setter;
    private MemberInfo _member;

    public Object Get(Object instance) { return getter(instance); }
    public void Set(Object instance, Object value) { setter(instance, value); }
    /// <summary>
    /// Each constructor sets _member to either a FieldInfo or a PropertyInfo, so one of the two
    /// branches always applies.
    /// </summary>
    public Type FieldType {
      get { 
        if(_member is PropertyInfo) return (_member as PropertyInfo).PropertyType; 
        return (_member as FieldInfo).FieldType;
      }
    }

    public DynamicAccessor(FieldInfo member) {
      _member = member;
      MethodInfo assignmentMethod = assignmentMethodRef.MakeGenericMethod(member.FieldType);
      ParameterExpression param1 = Expression.Parameter(typeof(object));
      ParameterExpression param2 = Expression.Parameter(typeof(object));

      UnaryExpression paramInstance = Expression.Convert(param1, member.DeclaringType);
      // The incoming object is cast or unboxed to the member type: a value of another type throws
      // InvalidCastException, and null for a value-type member throws NullReferenceException.
      UnaryExpression paramValue = Expression.Convert(param2, member.FieldType);

      Expression fieldRef = Expression.Field(paramInstance, member);
      // Value-type members are boxed to object for the getter; reference types need no conversion.
      Expression returnExpression = member.FieldType.IsValueType ? Expression.Convert(fieldRef, typeof(Object)) : fieldRef;
      getter = Expression.Lambda<Func<Object, Object>>(returnExpression, param1).Compile();
      Expression assignment = Expression.Call(assignmentMethod, fieldRef, paramValue);
      setter = Expression.Lambda<Action<Object, Object>>(assignment, param1, param2).Compile();
    }

    public DynamicAccessor(PropertyInfo member) {
      _member = member;
      MethodInfo assignmentMethod = assignmentMethodRef.MakeGenericMethod(member.PropertyType);
      ParameterExpression param1 = Expression.Parameter(typeof(object));
      ParameterExpression param2 = Expression.Parameter(typeof(object));

      UnaryExpression paramInstance = Expression.Convert(param1, member.DeclaringType);
      UnaryExpression paramValue = Expression.Convert(param2, member.PropertyType);

      Expression propertyRef = Expression.Property(paramInstance, member);
      Expression returnExpression = member.PropertyType.IsValueType ? Expression.Convert(propertyRef, typeof(Object)) : propertyRef;
      getter = Expression.Lambda<Func<Object, Object>>(returnExpression, param1).Compile();
      Expression assignment = Expression.Call(assignmentMethod, propertyRef, paramValue);
      setter = Expression.Lambda<Action<Object, Object>>(assignment, param1, param2).Compile();
    }
  }
}
