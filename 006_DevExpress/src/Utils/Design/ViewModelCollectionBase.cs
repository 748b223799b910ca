/*
 * Keeps a BindingList of view models in step with an XtraCollection model. The constructor
 * subscribes to the model's ListChanged event, and each change type goes to a virtual hook that
 * subclasses override. InsertItem, RemoveItem and ClearItems are sealed, so every view-model add
 * or removal also passes through OnViewModelItemAdded or OnViewModelItemRemoved. Populate empties
 * the list and then calls PopulateCore to rebuild it.
 */
using System;
using System.ComponentModel;
using DevExpress.Utils.Base;
using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
    public abstract class ViewModelCollectionBase<TViewModel, TModel> : BindingList<TViewModel> {
        readonly XtraCollection<TModel> modelList;

        public ViewModelCollectionBase(XtraCollection<TModel> modelList) {
            // A null model list is rejected here, because the subscription below and every handler
            // depend on it.
            Guard.ArgumentNotNull(modelList, "modelList");
            this.modelList = modelList;
            this.modelList.ListChanged += OnModelListChanged;
        }

        public void Populate() {
            if (this.Items.Count != 0) {
                this.Clear();
            }
            this.PopulateCore();
        }

        protected abstract void PopulateCore();

        void OnModelListChanged(object sender, ListChangeEventArgs e) {
            switch (e.ChangeType) {
                case ListChangeType.Added:
                    // e.Index refers to the model list. For Deleting, the item is still present
                    // and can be passed on; for Deleted it is gone, so no item is passed.
                    this.OnItemAdded(modelList[e.Index]);
                    break;
                case ListChangeType.Changed:
                    this.OnItemChanged(modelList[e.Index]);
                    break;
                case ListChangeType.Deleting:
                    this.OnItemDeleting(modelList[e.Index]);
                    break;
                case ListChangeType.Deleted:
                    this.OnItemDeleted();
                    break;
                case ListChangeType.Moved:
                    // Moved reads NewIndex, which is the item's position after the move.
                    this.OnItemMoved(modelList[e.NewIndex]);
                    break;
                case ListChangeType.Cleared:
                    this.OnListReset();
                    break;
                default:
                    // Any other change type throws.
                    throw new Exception("ChangeType");
            }
        }

        protected sealed override void InsertItem(int index, TViewModel item) {
            base.InsertItem(index, item);
            this.OnViewModelItemAdded(item);
        }

        protected sealed override void RemoveItem(int index) {
            // The item is read before removal so the hook still receives the removed view model.
            TViewModel viewModel = this.Items[index];
            base.RemoveItem(index);
            this.OnViewModelItemRemoved(viewModel);
        }

        protected sealed override void ClearItems() {
            // Removal hooks run for each item while it is still in the list, before the base class
            // empties it.
            this.Items.ForEach(x => OnViewModelItemRemoved(x));
            base.ClearItems();
        }

        protected XtraCollection<TModel> ModelList => modelList;
        protected virtual void OnItemAdded(TModel item) { }
        protected virtual void OnItemChanged(TModel item) { }
        protected virtual void OnItemDeleting(TModel item) { }
        protected virtual void OnItemMoved(TModel item) { }
        protected virtual void OnItemDeleted() { }
        /// <summary>
        /// By default, clearing the model clears the view models too, which calls
        /// OnViewModelItemRemoved for each through ClearItems.
        /// </summary>
        protected virtual void OnListReset() {
            Clear();
        }

        protected virtual void OnViewModelItemAdded(TViewModel viewModel) { }
        protected virtual void OnViewModelItemRemoved(TViewModel viewModel) { }
    }
}
