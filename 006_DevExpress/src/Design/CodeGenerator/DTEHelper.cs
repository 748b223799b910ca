/*
 * Wraps a host IServiceProvider behind the generic IModelServiceProvider lookup and defines data
 * classes describing a function (name, comment, code, result type, ordered parameters) or an event
 * handler, which GetXml turns into a string through SafeXml.Serialize.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
namespace DevExpress.Design.CodeGenerator {
	public class DTEServiceProvider : IModelServiceProvider, IDisposable {
		IServiceProvider providerCore;
		public DTEServiceProvider(IServiceProvider provider) {
			providerCore = provider;
		}
		#region IModelServiceProvider Members
		public TService GetService<TService>() where TService : class {
			// The as cast gives null both when no service is registered and when the returned
			// object is not a TService.
			return providerCore.GetService(typeof(TService)) as TService;
		}
		/// <summary>
		/// Explicit implementation, so Dispose is reachable only through an IDisposable reference.
		/// </summary>
		void IDisposable.Dispose() {
			providerCore = null;
			GC.SuppressFinalize(this);
		}
		#endregion
	}
	public class DTEParameterInfo {
		public DTEParameterInfo() { }
		public DTEParameterInfo(string name, string typeName, int position) {
			Name = name;
			TypeName = typeName;
			Position = position;
		}
		public string TypeName { get; set; }
		public string Name { get; set; }
		public int Position { get; set; }
	}
	public class DTEFunctionInfo {
		List<DTEParameterInfo> parameters = new List<DTEParameterInfo>();
		public DTEFunctionInfo() { }
		public DTEFunctionInfo(string name) {
			parameters = new List<DTEParameterInfo>();
			Name = name;
		}
		public DTEParameterInfo[] Parameters {
			// The getter hands out a new array and the setter copies into a new list, so callers
			// never share the internal list; a null value throws from ToList.
			get { return parameters.ToArray(); }
			set { parameters = value.ToList(); }
		}
		public void AddParameter(string name, string typeName, int position = -1) {
			// A position of -1 means append at the current count; for example, with two parameters
			// already added, the next one gets position 2.
			parameters.Add(new DTEParameterInfo(name, typeName, position == -1 ? parameters.Count : position));
		}
		public string Name { get; set; }
		public string Comment { get; set; }
		public string Code { get; set; }
		public string ResultTypeName { get; set; }
	}
	public class DTEEventInfo : DTEFunctionInfo {
		public DTEEventInfo() { }
		public DTEEventInfo(string name, string eventName) : base(name) {
			EventName = eventName;
		}
		public string EventName { get; set; }
		public string EventSubscriptionComment { get; set; }
	}
	public static class DTEEventInfoExtensions {
		public static string GetXml<TInfo>(this TInfo info) where TInfo : DTEFunctionInfo {
			using(StringWriter sw = new StringWriter()) {
				// TInfo is the caller's static type, and it is the type argument given to
				// Serialize.
				DevExpress.Utils.SafeXml.Serialize<TInfo>(sw, info);
				return sw.ToString();
			}
		}
	}
}
