/*
 * Generates an XPO collection data source at design time as an XPCollection, an XPView, or an
 * XPCollection wrapped in an XPBindingSource. Creation first makes the binding source if one is
 * requested. The base classes then create the session and the collection or view item.
 * Initialization sets the session and base properties, then adds displayable or view properties,
 * optional default sorting, and for the binding source the link to the collection. Binding then
 * targets the binding source when one exists, otherwise the collection or view item. The
 * xpBindingSourceDataSourceItem field carries the binding source between these steps, so
 * CreateDataSourceItem must run before InitializeDataSourceItem and SetDataSource.
 */
using System;
using System.ComponentModel;
using DevExpress.Design.ComponentModel;
namespace DevExpress.Design.DataAccess {
    class XPCollectionSourceGenerator : XPObjectSourceWithSessionGenerator {
        /// <summary>
        /// Set only when XPBindingSource is selected, and then read by InitializeDataSourceItem and
        /// SetDataSource.
        /// </summary>
        IModelItem xpBindingSourceDataSourceItem;
        protected sealed override IModelItem CreateDataSourceItem(IDataSourceGeneratorContext context) {
            IXPCollectionSourceSettingsModel model = context.SettingsModel as IXPCollectionSourceSettingsModel;
            // The binding source is created before base creation, so it takes the name from
            // GetElementName, and the session and collection items are made afterwards by the base
            // classes.
            if(model.SelectedType.GetCodeName() == XPCollectionSourceTypeCodeName.XPBindingSource) {
                Type xpBindingSourceType = XPODataTypeInfo.GetXPOType("XPBindingSource");
                xpBindingSourceDataSourceItem = context.CreateDataSource(xpBindingSourceType, GetElementName(context));
            }
            return base.CreateDataSourceItem(context);
        }
        protected sealed override void SetDataSource(IModelItem dataSourceItem, IDataSourceGeneratorContext context) {
            // When a binding source exists it is bound instead of the XPCollection, which stays
            // reachable through the binding source's DataSource.
            base.SetDataSource(xpBindingSourceDataSourceItem ?? dataSourceItem, context);
        }
        protected sealed override string GetDataSourceObjectTypeName(IDataSourceGeneratorContext context) {
            IXPCollectionSourceSettingsModel model = context.SettingsModel as IXPCollectionSourceSettingsModel;
            switch(model.SelectedType.GetCodeName()) {
                case XPCollectionSourceTypeCodeName.XPCollection:
                case XPCollectionSourceTypeCodeName.XPBindingSource:
                    // The XPBindingSource choice still produces an XPCollection as the object it
                    // wraps, so both choices share this name.
                    return "XPCollection";
                case XPCollectionSourceTypeCodeName.XPView:
                    return "XPView";
                default:
                    // Any type choice other than the three handled ones throws here.
                    throw new NotSupportedException();
            }
        }
        protected sealed override void InitializeDataSourceItem(IModelItem xpoSourceItem, IDataSourceGeneratorContext context) {
            // Base initialization runs first, so the session is already set when the per-type
            // properties are added.
            base.InitializeDataSourceItem(xpoSourceItem, context);
            IXPCollectionSourceSettingsModel model = context.SettingsModel as IXPCollectionSourceSettingsModel;
            switch(model.SelectedType.GetCodeName()) {
                case XPCollectionSourceTypeCodeName.XPCollection:
                    SetDisplayableProperties(xpoSourceItem, context);
                    if(model.IsDefaultSortingAvailable) {
                        SetDefaultSorting(xpoSourceItem, context, model);
                    }
                    break;
                case XPCollectionSourceTypeCodeName.XPView:
                    SetViewProperties(xpoSourceItem, context);
                    if(model.IsDefaultSortingAvailable) {
                        SetDefaultSorting(xpoSourceItem, context, model);
                    }
                    break;
                case XPCollectionSourceTypeCodeName.XPBindingSource:
                    SetDisplayableProperties(xpoSourceItem, context);
                    if(model.IsDefaultSortingAvailable) {
                        SetDefaultSorting(xpoSourceItem, context, model);
                    }
                    // Links the configured XPCollection to the binding source made in
                    // CreateDataSourceItem. This is why that item must exist before
                    // initialization.
                    XPObjectSourceGenerator.SetProperty(xpBindingSourceDataSourceItem, "DataSource", xpoSourceItem.Value);
                    break;
            }
        }
        void SetViewProperties(IModelItem xpoSourceItem, IDataSourceGeneratorContext context) {
            PropertyDescriptorCollection descriptors = TypeDescriptor.GetProperties(GetElementType(context));
            // Each selected field name is looked up among the element type's TypeDescriptor
            // properties and becomes one ViewProperty in the "Properties" collection, in the order
            // of the settings model's fields.
            foreach(string fieldName in context.SettingsModel.Fields) {
                IModelItem viewProperty = CreateViewProperty(context, descriptors[fieldName]);
                xpoSourceItem.Properties["Properties"].Collection.Add(viewProperty);
            }
        }
        void SetDefaultSorting(IModelItem xpoSourceItem, IDataSourceGeneratorContext context, IXPCollectionSourceSettingsModel settingsModel) {
            PropertyDescriptorCollection descriptors = TypeDescriptor.GetProperties(GetElementType(context));
            // Builds a single sort entry from the model's SortField and SortDirection and appends
            // it to the item's "Sorting" collection.
            PropertySortDescription defaultSorting = new PropertySortDescription(settingsModel.SortField, settingsModel.SortDirection);
            IModelItem sortProperty = CreateSortProperty(context, defaultSorting, descriptors);
            xpoSourceItem.Properties["Sorting"].Collection.Add(sortProperty);
        }
        static IModelItem CreateViewProperty(IDataSourceGeneratorContext context, PropertyDescriptor pd) {
            // Creates an XPO ViewProperty item and passes it to SetNameAndCriteria with the
            // descriptor and the "Name" property.
            return SetNameAndCriteria(pd, context.CreateDataSource(XPODataSourceHelper.GetXPOViewPropertyType()), "Name");
        }
        static IModelItem CreateSortProperty(IDataSourceGeneratorContext context, PropertySortDescription sd, PropertyDescriptorCollection properties) {
            IModelItem sortProperty = context.CreateDataSource(typeof(DevExpress.Xpo.SortProperty));
            // The descriptor is found by the sort description's property name. SetNameAndCriteria
            // fills "PropertyName", and SetDirection then applies the sort direction to the same
            // item.
            return SetDirection(sd, SetNameAndCriteria(properties[sd.PropertyName], sortProperty, "PropertyName"));
        }
    }
}
