using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
	/// <summary>
	/// Finds the types of a data-access technology among the project's types (its constraint decides) and answers
	/// which types are no data at all: static classes, event, attribute and UI types.
	/// </summary>
	abstract class BaseDataAccessTechnologyTypesProvider {
		public IEnumerable<IDataAccessTechnologyInfoItem> GetTypes(IDataAccessTechnologyConstraint constraint) {
			foreach(Type type in GetCandidateTypes()) {
				IEnumerable<MemberInfo> members;
				if(constraint.TryGetMembers(type, out members))
					yield return new DataAccessTechnologyInfoItem(type, members);
			}
		}
		protected abstract IEnumerable<Type> GetCandidateTypes();
		public static bool IsStatic(Type type) {
			return type.IsAbstract && type.IsSealed;
		}
		public static bool IsRelatedToEvents(Type type) {
			return typeof(EventArgs).IsAssignableFrom(type) || typeof(Delegate).IsAssignableFrom(type);
		}
		public static bool IsRelatedToAttributes(Type type) {
			return typeof(Attribute).IsAssignableFrom(type);
		}
		/// <summary>
		/// Controls, designers and WPF elements, recognised by name so that no UI assembly has to load.
		/// </summary>
		public static bool IsRelatedToUI(Type type) {
			for(Type t = type; t != null; t = t.BaseType) {
				switch(t.FullName) {
					case "System.Windows.Forms.Control":
					case "System.ComponentModel.Design.ComponentDesigner":
					case "System.Windows.DependencyObject":
						return true;
				}
			}
			return false;
		}
	}
}
