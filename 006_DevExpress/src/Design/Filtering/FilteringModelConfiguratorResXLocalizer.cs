/*
 * Supplies the configurator's localized strings from .resx resources under a fixed base name,
 * passing a FilteringModelConfiguratorLocalizer to the base constructor and this type to the
 * resource manager factory.
 */
using System.Resources;
using DevExpress.Utils.Localization;

namespace DevExpress.Design.Filtering
{
    public class FilteringModelConfiguratorResXLocalizer : XtraResXLocalizer<FilteringModelConfiguratorLocalizerStringId>
    {
        private const string baseName = "DevExpress.Design.EndUserFiltering.LocalizationRes";
        public FilteringModelConfiguratorResXLocalizer(): base(new FilteringModelConfiguratorLocalizer())
        {}

        protected override ResourceManager CreateResourceManagerCore()
        {
            return XtraLocalizer.CreateResourceManager(this, baseName, typeof(FilteringModelConfiguratorResXLocalizer));
        }
    }
}
