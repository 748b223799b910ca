/*
 * Provides the design-time collection editor for calculated columns and gives every new column a
 * default name and display name that no other column uses. EditValue stores the edited collection,
 * and CreateCollectionForm keeps the form, whose content control is stored in its own field.
 * CreateInstance reads the names already in use through GetNames. GetNames prefers the items
 * listed by the form's content control and falls back to the real collection when that control
 * doesn't exist yet. SetNameForColumn then picks the first free index for both names. EditValue
 * must run before CreateInstance, or new columns keep their constructor defaults.
 */
using DevExpress.Data.Utils;
using DevExpress.XtraEditors.Designer.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.Utils.Design.Internal;
using System.ComponentModel;
using System.ComponentModel.Design;
using DevExpress.Data;
using DevExpress.XtraEditors.Design;
using System.Collections.Generic;
using System.ComponentModel.Design.Serialization;
using System;
using DevExpress.Data.ExpressionEditor;

namespace DevExpress.Utils.Design {
    public class CalculatedColumnCollectionEditor : DXCollectionEditorBase {
        /// <summary>
        /// Set by EditValue. While it is null, CreateInstance skips both UpdateColumn and the
        /// default naming.
        /// </summary>
        CalculatedColumnCollection realCalculatedColumnCollection;
        CalculatedColumnForm form;
        /// <summary>
        /// Receives each column made by CreateInstance, including columns that are never named.
        /// </summary>
        HashSet<CalculatedColumn> columnsWasAdded = new HashSet<CalculatedColumn>();
        public CalculatedColumnCollectionEditor(Type type) : base(type) { }
        protected override Type CreateCollectionItemType() {
            return typeof(CalculatedColumn);
        }
        protected override Type[] CreateNewItemTypes() {
            return new Type[] { typeof(CalculatedColumn) };
        }
        protected override bool CanSelectMultipleInstances() {
            return false;
        }
        protected override object SetItems(object editValue, object[] value) {
            return base.SetItems(editValue, value);
        }
        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
            // The cast uses 'as', so a value of any other type leaves the field null.
            this.realCalculatedColumnCollection = value as CalculatedColumnCollection;
            return base.EditValue(context, provider, value);
        }
        protected override void OnCollectionItemChanged(PropertyItemChangedEventArgs e) {
            base.OnCollectionItemChanged(e);
        }
        protected override void ShowHelp() {}
        protected override DXCollectionEditorBaseForm CreateCollectionForm() {
            // Keeping the form lets GetNames read the editor's current item list instead of the
            // committed collection.
            this.form = new CalculatedColumnForm(this);
            return form;
        }
        protected override string GetDisplayText(object value) {
            CalculatedColumn column = value as CalculatedColumn;
            if (column != null)
                return column.DisplayName;
            return base.GetDisplayText(value);
        }
        protected override object CreateInstance(Type itemType) {
            CalculatedColumn column = new CalculatedColumn();
            columnsWasAdded.Add(column);
            if (realCalculatedColumnCollection != null) {
                // Names are gathered before UpdateColumn runs, and SetNameForColumn applies its
                // names after that call.
                HashSet<string> names = GetNames();
                realCalculatedColumnCollection.UpdateColumn(column);
                SetNameForColumn(column, names);
            }
            return column;
        }
        /// <summary>
        /// Puts Name and DisplayName into one set, because SetNameForColumn must avoid a clash on
        /// either. With no content control it reads the real collection, and with no collection as
        /// well it returns an empty set, so index 1 is chosen.
        /// </summary>
        HashSet<string> GetNames() {
            if (form == null || form.contentControl == null) {
                if (realCalculatedColumnCollection == null)
                    return new HashSet<string>();
                HashSet<string> set = new HashSet<string>();
                foreach (CalculatedColumn item in realCalculatedColumnCollection) {
                    set.Add(item.DisplayName);
                    set.Add(item.Name);
                }
                return set;
            }
            return form.contentControl.GetNamesForCalculatedColumns();
        }
        /// <summary>
        /// Starts at 1 and stops at the first i for which neither calculatedColumn{i} nor
        /// 'Calculated Column {i}' is taken. Example: if the set holds calculatedColumn1 and
        /// 'Calculated Column 2', i=1 fails on the name, i=2 fails on the display name, and i=3 is
        /// used. The loop also ends at 10000, and that index is then used even if it is taken.
        /// </summary>
        static void SetNameForColumn(CalculatedColumn column, HashSet<string> names) {
            string nameWithoutIndex = "calculatedColumn";
            string displayNameWithoutIndex = "Calculated Column ";
            int i = 1;
            while ((names.Contains(nameWithoutIndex + i.ToString()) || names.Contains(displayNameWithoutIndex + i.ToString())) && i < 10000)
                i++;
            // The chosen pair is added to the set as well, so a caller reusing the set won't hand
            // it out again.
            names.Add(nameWithoutIndex + i.ToString());
            names.Add(displayNameWithoutIndex + i.ToString());
            column.Name = nameWithoutIndex + i.ToString();
            column.DisplayName = displayNameWithoutIndex + i.ToString();
        }
        #region FormContent
        protected class CalculatedColumnForm : DXCollectionEditorBaseForm {
            /// <summary>
            /// Filled by CreateContentControl and read by the outer editor's GetNames.
            /// </summary>
            internal CaclculatedColumnsEditorContent contentControl;
            public CalculatedColumnForm(CalculatedColumnCollectionEditor collectionEditor) : base(collectionEditor) {
            }
            protected override DXCollectionEditorContent CreateContentControl() {
                this.contentControl = new CaclculatedColumnsEditorContent();
                return contentControl;
            }
        }
        #endregion
    }
    public class CaclculatedColumnsEditorContent : DXCollectionEditorContent {
        public HashSet<string> GetNamesForCalculatedColumns() {
            HashSet<string> set = new HashSet<string>();
            // Items whose Tag is not a CalculatedColumn are skipped, so only calculated columns
            // add to the set.
            foreach (InternalCollectionHelper.IDataRepositoryItem item in this.InternalCollectionHelper.Collection) {
                CalculatedColumn column = item.Tag as CalculatedColumn;
                if (column != null) {
                    set.Add(column.Name);
                    set.Add(column.DisplayName);
                }
            }
            return set;
        }
    }
}
