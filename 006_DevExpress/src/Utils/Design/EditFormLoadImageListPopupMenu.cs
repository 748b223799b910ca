/*
 * A popup menu that lists the commands for an image collection. Initialize asks
 * DPIAwareImageCollectionActions.FillCommandList for the commands and adds one button per command,
 * with the command stored in the button's Tag.
 */
using DevExpress.XtraBars;

namespace DevExpress.Utils.Design {
    class EditFormLoadImageListPopupMenu : PopupMenu {
        public EditFormLoadImageListPopupMenu()
            : base() {
        }

        public EditFormLoadImageListPopupMenu(System.ComponentModel.IContainer container)
            : base(container) {
        }

        /// <summary>
        /// Each call appends items, and nothing removes the earlier ones.
        /// </summary>
        public void Initialize(IImageCollection imageList) {
            DPIAwareImageCollectionActions.FillCommandList(imageList, x => AddNewItem(x));
        }

        BarItem AddNewItem(DPIAwareImageCollectionActions.Command command) {
            BarItem item = CreateNewItem(command);
            AddItem(item);
            // The handler reads the command back from the clicked item's Tag instead of capturing
            // it.
            item.ItemClick += (s, e) => ((DPIAwareImageCollectionActions.Command)e.Item.Tag).Execute();
            return item;
        }

        BarItem CreateNewItem(DPIAwareImageCollectionActions.Command command) {
            BarButtonItem item = new BarButtonItem(Manager, command.Text) {
                Tag = command
            };
            return item;
        }
    }
}
