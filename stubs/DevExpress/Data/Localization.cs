// Stand-in for DevExpress.Utils.Localization: string tables keyed by an enum of ids, and a localizer that reads a
// satellite .resx first and falls back to the built-in table.
using System;
using System.Collections.Generic;
using System.Resources;

namespace DevExpress.Utils.Localization
{
    public abstract class XtraLocalizer<T> where T : struct
    {
        Dictionary<T, string> strings;

        // The localizer that the static GetString methods of the concrete localizers ask.
        public static XtraLocalizer<T> Active { get; set; }

        public virtual string GetLocalizedString(T id)
        {
            if (strings == null)
            {
                strings = new Dictionary<T, string>();
                PopulateStringTable();
            }
            string result;
            return strings.TryGetValue(id, out result) ? result : id.ToString();
        }

        protected abstract void PopulateStringTable();

        protected void AddString(T id, string value)
        {
            strings[id] = value;
        }
    }

    public static class XtraLocalizer
    {
        // Resources named baseName in the assembly of type.
        public static ResourceManager CreateResourceManager(object localizer, string baseName, Type type)
        {
            return new ResourceManager(baseName, type.Assembly);
        }
    }

    // Strings come from the resources CreateResourceManagerCore names; an id the resources lack (or resources that are
    // missing) is answered by the embedded localizer.
    public abstract class XtraResXLocalizer<T> : XtraLocalizer<T> where T : struct
    {
        readonly XtraLocalizer<T> embeddedLocalizer;
        ResourceManager manager;

        protected XtraResXLocalizer(XtraLocalizer<T> embeddedLocalizer)
        {
            this.embeddedLocalizer = embeddedLocalizer;
        }

        protected abstract ResourceManager CreateResourceManagerCore();

        public override string GetLocalizedString(T id)
        {
            if (manager == null)
                manager = CreateResourceManagerCore();
            string result = null;
            try
            {
                result = manager.GetString(id.ToString());
            }
            catch (MissingManifestResourceException)
            {
            }
            return result ?? embeddedLocalizer.GetLocalizedString(id);
        }

        protected override void PopulateStringTable()
        {
        }
    }
}
