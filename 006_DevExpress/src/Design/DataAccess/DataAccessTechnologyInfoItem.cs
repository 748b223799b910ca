/*
 * Defines three kinds of item that describe a data-access technology entry. The first is a type
 * with its members. The second is a filtered sequence of types that has no type or name of its
 * own. The third is a component, named after its design-time site when it has one. Only the first
 * kind carries members; the other two always return an empty member sequence.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
namespace DevExpress.Design.DataAccess {
	sealed class DataAccessTechnologyInfoItem : IDataAccessTechnologyInfoItem {
		/// <summary>
		/// type must not be null, because its Name is read right away.
		/// </summary>
		public DataAccessTechnologyInfoItem(Type type, IEnumerable<MemberInfo> members) {
			Type = type;
			Name = type.Name;
			Members = members;
		}
		public Type Type { get; private set; }
		public string Name { get; private set; }
		public IEnumerable<MemberInfo> Members { get; private set; }
	}
	sealed class TypesProviderDataAccessTechnologyInfoItem : ITypesProviderDataAccessTechnologyInfoItem {
		IEnumerable<Type> typesProvider;
		public TypesProviderDataAccessTechnologyInfoItem(IEnumerable<Type> typesProvider) {
			// Where is deferred, so ValidDataType runs again on each enumeration against the
			// current contents of the source sequence.
			this.typesProvider = typesProvider.Where(t => DataTypeInfoHelper.ValidDataType(t));
		}
		/// <summary>
		/// Type and Name are always null here. Consumers tell this item apart by enumerating it
		/// instead.
		/// </summary>
		public Type Type { get { return null; } }
		public string Name { get { return null; } }
		public IEnumerable<MemberInfo> Members {
			get {
				yield break;
			}
		}
		public IEnumerator<Type> GetEnumerator() {
			return typesProvider.GetEnumerator();
		}
		IEnumerator IEnumerable.GetEnumerator() {
			return typesProvider.GetEnumerator();
		}
	}
	sealed class ComponentDataAccessTechnologyInfoItem : IComponentDataAccessTechnologyInfoItem {
		public ComponentDataAccessTechnologyInfoItem(object component, Type type) {
			Type = type;
			var comp = component as System.ComponentModel.IComponent;
			// Uses the site name only when the component is an IComponent with a non-null Site.
			// For example, a sited component gets its designer name, and an unsited one falls back
			// to type.Name.
			Name = comp != null && comp.Site != null ? comp.Site.Name : type.Name;
			Component = component;
		}
		public Type Type { get; private set; }
		public string Name { get; private set; }
		public object Component { get; private set; }
		public IEnumerable<MemberInfo> Members {
			get {
				yield break;
			}
		}
	}
}
