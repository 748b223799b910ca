/*
 * Names the two designer platforms used to resolve services. For a technology's types step, it
 * also offers the project's local public types that are not static and not related to events,
 * attributes or UI, handed to the base provider with the technology's constraint.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess.Win {
	public enum PlatformCodeName { Win, Wpf }

	/// <summary>
	/// The types of the project (its local types) that a data-access technology recognises.
	/// </summary>
	public interface IDataAccessTechnologyTypesProviderFactory {
		IEnumerable<IDataAccessTechnologyInfoItem> GetTypes(IDataAccessTechnologyConstraint constraint);
	}
	public sealed class DataAccessTechnologyTypesProviderFactory : IDataAccessTechnologyTypesProviderFactory {
		public IEnumerable<IDataAccessTechnologyInfoItem> GetTypes(IDataAccessTechnologyConstraint constraint) {
			// ToArray runs the provider once, so callers get a fixed list.
			return new LocalTypesProvider().GetTypes(constraint).ToArray();
		}
		sealed class LocalTypesProvider : BaseDataAccessTechnologyTypesProvider {
			protected override IEnumerable<Type> GetCandidateTypes() {
				return AvailableTypes.Local(t => t.IsPublic && !IsStatic(t) && !IsRelatedToEvents(t) && !IsRelatedToAttributes(t) && !IsRelatedToUI(t));
			}
		}
	}
}
