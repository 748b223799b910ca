/*
 * Groups the rules that decide whether a type belongs to one data-access technology and, if so,
 * which of its members to expose. Each subclass supplies its own list of TypeConstraint objects.
 * The base class builds that list once and caches it. TryGetMembers tries the constraints in order
 * and takes the members from the first one that matches. While matching runs, failed assembly
 * loads are passed to Platform.ResolveDteProjectReference. Subclasses that return an empty list
 * never match any type.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using DevExpress.Data.Controls;
using DevExpress.Design.Metadata;
using DevExpress.Design.UI;
namespace DevExpress.Design.DataAccess {
	/// <summary>
	/// Exposes the same cached list both as Constraints and through enumeration, so a foreach over
	/// the object goes through the constraints in order.
	/// </summary>
	abstract class DataAccessTechnologyConstraint : IDataAccessTechnologyConstraint, IEnumerable<TypeConstraint> {
		/// <summary>
		/// Stays null until Constraints is first read. After that it holds the list for the life of
		/// the object, so GetConstraints runs at most once per instance.
		/// </summary>
		IEnumerable<TypeConstraint> constraintsCore;
		protected abstract IEnumerable<TypeConstraint> GetConstraints();
		public IEnumerable<TypeConstraint> Constraints {
			get {
				if (constraintsCore == null) {
					// A subclass that returns null gets an empty array instead, so callers never
					// see null and TryGetMembers just returns false.
					constraintsCore = GetConstraints() ?? new TypeConstraint[0];
				}
				return constraintsCore;
			}
		}
		/// <summary>
		/// Returns true only when a constraint matches and its GetMembers gives a non-null result.
		/// Otherwise members is null and the result is false.
		/// </summary>
		public bool TryGetMembers(Type type, out IEnumerable<MemberInfo> members) {
			// The handler is kept in a local so that the exact same delegate can be removed in the
			// finally block.
			ResolveEventHandler resolveHandler = (s, e) => Platform.ResolveDteProjectReference(e);
			AppDomain.CurrentDomain.AssemblyResolve += resolveHandler;
			try {
				members = null;
				// Order matters: the first constraint that matches wins, so more specific
				// constraints have to come before more general ones.
				foreach(var constraint in Constraints) {
					if(constraint.Match(type)) {
						members = constraint.GetMembers(type);
						// The loop stops at the first match even if GetMembers returned null, so
						// later constraints are not tried and the method returns false.
						break;
					}
				}
				return members != null;
			}
			finally {
				// Runs even when Match or GetMembers throws, so the process-wide AssemblyResolve
				// event never keeps this handler after the call.
				AppDomain.CurrentDomain.AssemblyResolve -= resolveHandler;
			}
		}
		#region IEnumerable implementation
		public IEnumerator<TypeConstraint> GetEnumerator() {
			return Constraints.GetEnumerator();
		}
		IEnumerator IEnumerable.GetEnumerator() {
			return GetEnumerator();
		}
		#endregion
	}
	class TypedDataSetTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			return new[] {
				new PropertyConstraint("System.Data.DataSet", "System.Data.TypedTableBase`1")
			};
		}
	}
	class SQLDataSourceTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			// Two constraints take the same data source name but check different base type names.
			// The first one listed is tried first.
			return new[] {
				new TypeNameConstraint("DevExpress.DataAccess.Sql.SqlDataSource","DevExpress.DataAccess.Native.DataComponentBase"),
				new TypeNameConstraint("DevExpress.DataAccess.Sql.SqlDataSource","DevExpress.DataAccess.DataComponentBase")
			};
		}
	}
	class ExcelDataSourceTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			return new[] {
				new TypeNameConstraint("DevExpress.DataAccess.Excel.ExcelDataSource","DevExpress.DataAccess.Native.DataComponentBase"),
				new TypeNameConstraint("DevExpress.DataAccess.Excel.ExcelDataSource","DevExpress.DataAccess.DataComponentBase")
			};
		}
	}
	class JsonDataSourceTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			return new[] {
				new TypeNameConstraint("DevExpress.DataAccess.Json.JsonDataSource","DevExpress.DataAccess.Native.DataComponentBase"),
				new TypeNameConstraint("DevExpress.DataAccess.Json.JsonDataSource","DevExpress.DataAccess.DataComponentBase")
			};
		}
	}
	class MongoDBDataSourceTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			// Unlike the other data sources, the first check here is against a MongoDB-specific
			// base name, and the shared DataComponentBase check comes second.
			return new[] {
				new TypeNameConstraint("DevExpress.DataAccess.MongoDB.MongoDBDataSource","DevExpress.DataAccess.MongoDB.MongoDBDataSourceBase"),
				new TypeNameConstraint("DevExpress.DataAccess.MongoDB.MongoDBDataSource","DevExpress.DataAccess.DataComponentBase")
			};
		}
	}
	class UnboundSourceTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			return new[] {
				new TypeNameConstraint("DevExpress.Data.UnboundSource", "System.ComponentModel.Component")
			};
		}
	}
	class UnboundDataSourceTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			// With an empty list, TryGetMembers always returns false for this technology.
			// IEnumerable and Enum below behave the same way.
			return new TypeConstraint[0];
		}
	}
	class LinqToSQLTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			return new[] {
				new RootPropertyConstraint("System.Data.Linq.DataContext", "System.Data.Linq.Table`1")
			};
		}
	}
	class EFCoreTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			return new[] {
				new RootPropertyConstraint("Microsoft.EntityFrameworkCore.DbContext", "Microsoft.EntityFrameworkCore.DbSet`1")
			};
		}
	}
	class WcfTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			return new[] {
				new RootPropertyConstraint("System.Data.Services.Client.DataServiceContext", "System.Data.Services.Client.DataServiceQuery`1")
			};
		}
	}
	class ODataV4TechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			return new[] {
				new RootPropertyConstraint("Microsoft.OData.Client.DataServiceContext", "Microsoft.OData.Client.DataServiceQuery`1")
			};
		}
	}
	class RiaTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			// The third argument is null. Only the first two name types.
			return new[] {
				new MethodConstraint("System.ServiceModel.DomainServices.Client.DomainContext",
				"System.ServiceModel.DomainServices.Client.EntityQuery`1",null)
			};
		}
	}
	class IEnumerableTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			return new TypeConstraint[0];
		}
	}
	class EnumTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			return new TypeConstraint[0];
		}
	}
	class XPOTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			// Five constraints, all with the same second argument. Whichever one matches first
			// supplies the members.
			return new[] {
				new TypeSetConstraint("DevExpress.Xpo.XPObject","DevExpress.Xpo.PersistentBase"),
				new TypeSetConstraint("DevExpress.Xpo.XPLiteObject","DevExpress.Xpo.PersistentBase"),
				new TypeSetConstraint("DevExpress.Xpo.XPDataObject","DevExpress.Xpo.PersistentBase"),
				new TypeSetConstraint("DevExpress.Xpo.XPBaseObject","DevExpress.Xpo.PersistentBase"),
				new TypeSetConstraint("DevExpress.Xpo.XPCustomObject","DevExpress.Xpo.PersistentBase")
			};
		}
	}
	class ControlRowSourceTechnologyConstraint : DataAccessTechnologyConstraint {
		protected override IEnumerable<TypeConstraint> GetConstraints() {
			// Passes Type objects instead of type names, so both referenced types must be
			// available when this code is compiled.
			return new[] {
				new ImplementsConstraint(typeof(IControlRowSource),typeof(Component))
			};
		}
	}
}
