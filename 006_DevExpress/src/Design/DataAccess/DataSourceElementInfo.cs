/*
 * Describes a named data source element whose Fields are the public instance property names of its
 * source type. They are read by reflection on first access and then cached. Subclasses can change
 * the source type check made in the constructor, or the field lookup.
 */
using System;
using DevExpress.Design.Metadata;
using System.Collections.Generic;

namespace DevExpress.Design.DataAccess {
	internal class DataSourceElementInfo : IDataSourceElementInfo {
		protected readonly Type SourceType;
		IEnumerable<string> fieldsCore;

		public DataSourceElementInfo(Type sourceType, string name) {
			Name = name;
			SourceType = CheckSourceType(sourceType, name);
		}

        public string Name { get; private set; }

        protected virtual Type CheckSourceType(Type sourceType, string name) {
            return sourceType;
        }

        public IEnumerable<string> Fields {
            get {
                // A null cache means the fields are not computed yet. If GetFieldsCore itself
                // returns null, the lookup repeats on every access.
                if(fieldsCore == null) {
                    fieldsCore = GetFieldsCore();
                }
                return fieldsCore;
            }
        }

        protected virtual IEnumerable<string> GetFieldsCore() {
			return DataSourceElementInfoHelper.GetFields(SourceType);
        }

        public override string ToString() {
            return Name;
        }
    }
}
