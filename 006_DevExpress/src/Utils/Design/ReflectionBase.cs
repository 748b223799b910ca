/*
 * Base class for wrappers around a type reached only through reflection. It holds the type and an
 * optional instance, which is either given or created through Activator with constructor
 * arguments. It builds delegates to public methods matched by name and exact parameter types,
 * bound to that instance for instance methods and unbound for static ones.
 */
#region Using
using System;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
#endregion
namespace DevExpress.Utils.Design
{
	public class ReflectionBase
	{
		object source;
		Type sourceType;
		protected ReflectionBase(Type sourceType, object source)
		{
			if (sourceType == null)
			{
				// Only this constructor checks the type for null. A null source is allowed and
				// leaves the instance delegates unbound.
				throw new ArgumentNullException("type");
			}
			this.sourceType = sourceType;
			this.source = source;
		}
		protected ReflectionBase(Type type, object[] parameters)
		{
			sourceType = type;
			source = Activator.CreateInstance(type, parameters);
		}
		protected T CreateDelegate<T>(string methodName) {
		  // An empty type array selects the parameterless overload.
		  return CreateDelegate<T>(sourceType, source, methodName, new Type[0]);
		}
		protected T CreateDelegate<T>(string methodName, params Type[] types) {
		  return CreateDelegate<T>(sourceType, source, methodName, types);
		}
		static T CreateDelegate<T>(Type sourceType, object source, string methodName, Type[] types) {
		  MethodInfo method = sourceType.GetMethod(methodName, BindingFlags.Instance | BindingFlags.Public, null, types, null);
		  // The cast goes through object because T is not constrained to Delegate. When no method
		  // matches, a null MethodInfo reaches CreateDelegate and the call fails there.
		  return (T)(object)Delegate.CreateDelegate(typeof(T), source,method);
		}
		protected Delegate CreateDelegate(Type delegateType, string methodName, Type[] types)
		{
			return CreateDelegate(delegateType, sourceType, source, methodName, types);
		}
		static Delegate CreateDelegate(Type delegateType, Type sourceType, object source, string methodName, Type[] types)
		{
			MethodInfo method = sourceType.GetMethod(methodName, BindingFlags.Instance | BindingFlags.Public, null, types, null);
			return Delegate.CreateDelegate(delegateType, source, method);
		}
		protected Delegate CreateStaticDelegate(Type delegateType, string methodName, Type[] types)
		{
			return CreateStaticDelegate(delegateType, sourceType, methodName, types);
		}
		static Delegate CreateStaticDelegate(Type delegateType, Type sourceType, string methodName, Type[] types)
		{
			MethodInfo method = sourceType.GetMethod(methodName, BindingFlags.Static | BindingFlags.Public, null, types, null);
			// No target object is passed, because a static method needs none.
			return Delegate.CreateDelegate(delegateType, method);
		}
	}
}
