/*
 * Carries the project item, parameter string and replace flag that a gallery starts with. An empty
 * subclass serves as a null object, and IsNull tells the two apart.
 */
using DevExpress.VisualStudioInterop.Base;

namespace DevExpress.Utils.Design {
   public class GalleryStartupContext {
        readonly string parameters;
        readonly bool replaceItem;
        readonly IProjectItem item;

        public GalleryStartupContext(IProjectItem item, string parameters, bool replaceItem) {
            this.item = item;
            this.parameters = parameters;
            this.replaceItem = replaceItem;
        }

        public virtual bool IsNull { get { return false; } }

        public bool ReplaceItem {
            get { return replaceItem; }
        }

        public string ItemName {
            get { return item.Name; }
        }

        public object Item {
            get { return item; }
        }

        public string Parameters {
            get { return parameters; }
        }
    }
   /// <summary>
   /// Built with no item, an empty parameter string and ReplaceItem false, so callers check IsNull
   /// before reading ItemName.
   /// </summary>
   public class GalleryEmptyStartupContext : GalleryStartupContext {
       public GalleryEmptyStartupContext() : base(null, string.Empty, false) { }

       public override bool IsNull {
           get { return true; }
       }
   }
}
