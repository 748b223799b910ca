/*
 * Shows a checklist of image gallery categories tied to a ContentFilterModel, with a "Select All"
 * row at the top. InitControl builds one FilterItem per category from the storage's data model,
 * takes each initial check from the model, and binds the items after the select-all row. A click
 * on a row toggles that item, which pushes its new visibility into the model, then recomputes the
 * select-all state and redraws. CustomizeItem draws a check icon on checked rows.
 */
using DevExpress.Utils.Design;
using DevExpress.Utils.Svg;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.TableLayout;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.Utils.Design.ImagePickerAddon
{
    public class SvgFilterControl : XtraUserControl, IFilterControl
    {
        private FilterSelectAllItem selectAllItem;
        private System.ComponentModel.IContainer components;
        private DevExpress.XtraEditors.ListBoxControl listBoxControl1;
        private SvgImageCollection svgCollection;

        public SvgFilterControl()
        {
            InitializeComponent();
            // Both members point at FilterItem.Name, so rows are shown and identified by category
            // name.
            listBoxControl1.ValueMember = "Name";
            listBoxControl1.DisplayMember = "Name";
            listBoxControl1.CustomizeItem += ListBoxControl1_CustomizeItem;
            listBoxControl1.MouseClick += ListBoxControl1_MouseClick;
        }

        Control IFilterControl.Control => this;

        void IFilterControl.InitControl(ContentFilterModel filterModel, ImageGalleryStorage storage)
        {
            var categories = new List<FilterItem>(); 
            foreach (var category in storage.DataModel.Categories)
            {
                // The initial check mirrors the model's current state, for example after
                // RestoreProperties.
                bool enabled = filterModel.IsCategoryVisible(category);
                var item = new FilterItem(filterModel, category, enabled);
                categories.Add(item);
            }

            // Built after all category items so that its UpdateState can see them; it starts
            // checked only if every category is checked.
            selectAllItem = new FilterSelectAllItem(filterModel, categories) { Name = "Select All" };
            var selectAllEnumerable = new List<FilterItem>() { selectAllItem };
            // The select-all row is index 0, and categories follow in data-model order.
            listBoxControl1.DataSource = selectAllEnumerable.Concat(categories);
        }
        private void ListBoxControl1_CustomizeItem(object sender, CustomizeTemplatedItemEventArgs e)
        {
            // "Checked" names the template element in the second column set up in
            // InitializeComponent.
            var checkElement = e.TemplatedItem.Elements["Checked"];
            var filterItem = e.DataItem as FilterItem;
            if (filterItem != null && filterItem.Checked)
            {
                // Uses the single image added to svgCollection in InitializeComponent; no image is
                // set here for unchecked rows.
                checkElement.ImageOptions.SvgImage = svgCollection[0];
            }
        }

        private void ListBoxControl1_MouseClick(object sender, MouseEventArgs e)
        {
            int index = listBoxControl1.IndexFromPoint(e.Location);
            // -1 means the click hit no row.
            if (index > -1)
            {
                var item = listBoxControl1.GetItem(index) as FilterItem;
                if (item != null)
                    item.Click();
                // Recomputed after any row click so the select-all row matches the category
                // checks; Refresh redraws so CustomizeItem shows the new icons.
                selectAllItem.UpdateState();
                listBoxControl1.Refresh();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            DevExpress.XtraEditors.TableLayout.TableColumnDefinition tableColumnDefinition1 = new DevExpress.XtraEditors.TableLayout.TableColumnDefinition();
            DevExpress.XtraEditors.TableLayout.TableColumnDefinition tableColumnDefinition2 = new DevExpress.XtraEditors.TableLayout.TableColumnDefinition();
            DevExpress.XtraEditors.TableLayout.TemplatedItemElement templatedItemElement1 = new DevExpress.XtraEditors.TableLayout.TemplatedItemElement();
            DevExpress.XtraEditors.TableLayout.TemplatedItemElement templatedItemElement2 = new DevExpress.XtraEditors.TableLayout.TemplatedItemElement();
            DevExpress.XtraEditors.TableLayout.TableRowDefinition tableRowDefinition1 = new DevExpress.XtraEditors.TableLayout.TableRowDefinition();
            this.listBoxControl1 = new DevExpress.XtraEditors.ListBoxControl();
            this.svgCollection = new DevExpress.Utils.SvgImageCollection(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.listBoxControl1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.svgCollection)).BeginInit();
            this.SuspendLayout();
            // 
            // listBoxControl1
            // 
            this.listBoxControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listBoxControl1.HighlightedItemStyle = DevExpress.XtraEditors.HighlightStyle.Standard;
            this.listBoxControl1.ItemHeight = 30;
            this.listBoxControl1.Location = new System.Drawing.Point(0, 0);
            this.listBoxControl1.Name = "listBoxControl1";
            this.listBoxControl1.ShowFocusRect = false;
            this.listBoxControl1.Size = new System.Drawing.Size(208, 300);
            this.listBoxControl1.TabIndex = 0;
            // 
            // tableColumnDefinition1
            // 
            tableColumnDefinition1.Length.Value = 147D;
            tableColumnDefinition1.PaddingLeft = 6;
            // 
            // tableColumnDefinition2
            // 
            tableColumnDefinition2.Length.Type = DevExpress.XtraEditors.TableLayout.TableDefinitionLengthType.Absolute;
            tableColumnDefinition2.Length.Value = 30D;
            // 
            // templatedItemElement1
            // 
            templatedItemElement1.Appearance.Normal.Font = new System.Drawing.Font("Segoe UI", 9.75F);
            templatedItemElement1.Appearance.Normal.Options.UseFont = true;
            templatedItemElement1.FieldName = "DisplayMember";
            templatedItemElement1.Text = "DisplayMember";
            templatedItemElement1.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleLeft;
            // 
            // templatedItemElement2
            // 
            templatedItemElement2.ColumnIndex = 1;
            templatedItemElement2.FieldName = "Checked";
            templatedItemElement2.ImageOptions.ImageAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter;
            templatedItemElement2.ImageOptions.SvgImageSize = new System.Drawing.Size(16, 16);
            templatedItemElement2.Text = "Checked";
            templatedItemElement2.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter;
            templatedItemElement2.TextVisible = false;
            // 
            // template1
            // 
            ItemTemplateBase template1 = new DevExpress.XtraEditors.TableLayout.ItemTemplateBase();
            template1.Columns.Add(tableColumnDefinition1);
            template1.Columns.Add(tableColumnDefinition2);
            template1.Elements.Add(templatedItemElement1);
            template1.Elements.Add(templatedItemElement2);
            template1.Name = "template1";
            template1.Rows.Add(tableRowDefinition1);
            this.listBoxControl1.Templates.Add(template1);
            // 
            // svgCollection
            // 
            this.svgCollection.Add("actions_check", "image://svgimages/icon builder/actions_check.svg");
            // 
            // CategoryFilterControl
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.listBoxControl1);
            this.Name = "CategoryFilterControl";
            this.Size = new System.Drawing.Size(208, 300);
            ((System.ComponentModel.ISupportInitialize)(this.listBoxControl1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.svgCollection)).EndInit();
            this.ResumeLayout(false);

        }
        /// <summary>
        /// List row; Name is the display text, and Checked drives the check icon.
        /// </summary>
        class FilterItem
        {
            protected ContentFilterModel filterModel;
            public DXImageGalleryCategory Category { get; private set; }
            public string Name { get; set; }
            public bool Checked { get; set; }
            public FilterItem(ContentFilterModel filterModel, DXImageGalleryCategory category, bool initChecked)
            {
                // A null category, as used by the select-all row, gives an empty name.
                Name = category == null ? string.Empty : category.CategoryName;
                Checked = initChecked;
                this.Category = category;
                this.filterModel = filterModel;
            }
            public virtual void Click()
            {
                // Toggles first, then passes the new state to the model.
                Checked = !Checked;
                filterModel.SetVisibility(Category, Checked);
            }
        }
        class FilterSelectAllItem : FilterItem
        {
            IList<FilterItem> fAllItems;
            public FilterSelectAllItem(ContentFilterModel filterModel, IList<FilterItem> allItems) : base(filterModel, null, false)
            {
                fAllItems = allItems;
                UpdateState();
            }

            public override void Click()
            {
                // Toggles its own state and applies it to every category; the
                // BeginUpdate/EndUpdate pair makes the model raise at most one FilterChanged for
                // the whole batch.
                Checked = !Checked;
                try
                {
                    this.filterModel.BeginUpdate();
                    foreach (var item in fAllItems)
                    {
                        item.Checked = Checked;
                        filterModel.SetVisibility(item.Category, item.Checked);
                    }
                }
                finally
                {
                    filterModel.EndUpdate();
                }
            }

            public void UpdateState()
            {
                int cntChecked = 0;
                foreach (var item in fAllItems)
                {
                    if (item.Checked)
                        cntChecked++;
                }
                // Example: three categories with two checked gives false, and all three checked
                // gives true; an empty list gives true, since 0 equals 0.
                Checked = fAllItems.Count == cntChecked;
            }
        }
    }
}
