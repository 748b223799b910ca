/*
 * Defines the fixed set of data processing modes offered for each kind of data source, each set
 * enumerable as IDataProcessingMode. The base constructor fills a HashSet in two steps: first the
 * default bindings from AddDefaultBinding, then the modes from GetModesCore. Duplicates collapse,
 * and the set does not change after construction. Subclasses add modes through GetModesCore or
 * replace the defaults by overriding AddDefaultBinding, as the XML dataset and XPO sets do.
 */
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.Design.DataAccess {
    abstract class PredefinedDataProcessingModesSet : IDataProcessingModesSet {
        private readonly IEnumerable<IDataProcessingMode> modes;

        protected abstract IEnumerable<IDataProcessingMode> GetModesCore();

        /// <summary>
        /// AddDefaultBinding and GetModesCore are called from the base constructor, so overrides
        /// run before any subclass constructor body and must not rely on subclass instance fields.
        /// </summary>
        public PredefinedDataProcessingModesSet() {
            // A mode added by both steps is stored once, and enumeration follows HashSet order
            // rather than the order of addition.
            var hash = new HashSet<IDataProcessingMode>();
            AddDefaultBinding(hash);
            foreach (var mode in GetModesCore())
                hash.Add(mode);
            modes = hash;
        }
        /// <summary>
        /// The defaults are DirectBinding and SimpleBinding. An override that does not call base
        /// drops both.
        /// </summary>
        protected virtual void AddDefaultBinding(HashSet<IDataProcessingMode> modesHash) {
            modesHash.Add(DataProcessingModes.DirectBinding);
            modesHash.Add(DataProcessingModes.SimpleBinding);
        }
        public IEnumerator<IDataProcessingMode> GetEnumerator() {
            return modes.GetEnumerator();
        }
        IEnumerator IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }
    }
    class XmlDataSetDataProcessingModesSet : PredefinedDataProcessingModesSet {
        /// <summary>
        /// This override replaces the defaults instead of extending them, and GetModesCore adds
        /// nothing, so the XML dataset set holds only XMLtoDataSet.
        /// </summary>
        protected override void AddDefaultBinding(HashSet<IDataProcessingMode> modesHash) {
            modesHash.Add(DataProcessingModes.XMLtoDataSet);
        }
        protected override IEnumerable<IDataProcessingMode> GetModesCore() {
            return new IDataProcessingMode[] { };
        }
    }

    /// <summary>
    /// Typed datasets get the 2 defaults plus 3 in-memory or object modes, 5 in all.
    /// </summary>
    class TypedDataSetDataProcessingModesSet : PredefinedDataProcessingModesSet {
        protected override IEnumerable<IDataProcessingMode> GetModesCore() {
            return new IDataProcessingMode[] { 
                DataProcessingModes.InMemoryCollectionView,
                DataProcessingModes.InMemoryBindingSource,
                DataProcessingModes.BindingToObjectDataSource
            };
        }
    }

    /// <summary>
    /// Entity Framework gets the 2 defaults plus 7 listed modes, 9 in all, including the plain and
    /// PLinq server and instant feedback modes.
    /// </summary>
    class EntityFrameworkDataProcessingModesSet : PredefinedDataProcessingModesSet {
        protected override IEnumerable<IDataProcessingMode> GetModesCore() {
            return new IDataProcessingMode[] { 
                DataProcessingModes.InMemoryCollectionView,
                DataProcessingModes.InMemoryBindingSource,
                DataProcessingModes.BindingToObjectDataSource,
                DataProcessingModes.ServerMode,
                DataProcessingModes.InstantFeedback,
                DataProcessingModes.PLinqServerMode,
                DataProcessingModes.PLinqInstantFeedback
            };
        }
    }

    /// <summary>
    /// Compared with the Entity Framework set, this one leaves out ServerMode and InstantFeedback
    /// and keeps only their PLinq forms, giving 7 modes.
    /// </summary>
    class EFCoreDataProcessingModesSet : PredefinedDataProcessingModesSet {
        protected override IEnumerable<IDataProcessingMode> GetModesCore() {
            return new IDataProcessingMode[] {
                DataProcessingModes.InMemoryCollectionView,
                DataProcessingModes.InMemoryBindingSource,
                DataProcessingModes.BindingToObjectDataSource,
                DataProcessingModes.PLinqServerMode,
                DataProcessingModes.PLinqInstantFeedback
            };
        }
    }

    /// <summary>
    /// The XPO set has no DirectBinding or SimpleBinding: it holds XPCollection, XPServerMode and
    /// XPInstantFeedback.
    /// </summary>
    class XPODataProcessingModesSet : PredefinedDataProcessingModesSet {
        protected override void AddDefaultBinding(HashSet<IDataProcessingMode> modesHash) {
            modesHash.Add(DataProcessingModes.XPCollection);
        }
        protected override IEnumerable<IDataProcessingMode> GetModesCore() {
            return new IDataProcessingMode[] { DataProcessingModes.XPServerMode, DataProcessingModes.XPInstantFeedback};
        }
    }
}
