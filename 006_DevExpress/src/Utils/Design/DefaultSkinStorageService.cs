/*
 * Lists skins for the designer. It walks a skin collection, by default the default skin manager's,
 * and wraps every skin except design-time ones in a SkinItem, returning them in collection order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Skins;

namespace DevExpress.Utils.Design {
    sealed class DefaultSkinStorageService : ISkinStorageService {
        readonly SkinContainerCollection skinList;

        public DefaultSkinStorageService() : this(SkinManager.Default.Skins) { }

        /// <summary>
        /// Accepts any skin collection, so a caller inside the assembly can enumerate a different
        /// set.
        /// </summary>
        internal DefaultSkinStorageService(SkinContainerCollection skinList) {
            this.skinList = skinList;
        }

        SkinItemCollection ISkinStorageService.EnumerateSkins() {
            var items = new List<SkinItem>(skinList.Count);
            foreach(SkinContainer skin in skinList) {
                if(IsAppropriateSkin(skin))
                    items.Add(new SkinItem(skin));
            }
            return new SkinItemCollection(items);
        }

        bool IsAppropriateSkin(SkinContainer skin) {
            if(WindowsFormsDesignTimeSettings.IsDesignTimeSkin(skin))
                return false;
            return true;
        }
    }
}
