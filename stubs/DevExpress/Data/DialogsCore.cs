// Stand-in for DevExpress.Dialogs.Core (the view models behind the skinned file dialogs): a folder's listing as shell
// item links, and the kernel that owns the list view models.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Threading.Tasks;

namespace DevExpress.Dialogs.Core.Items
{
    // A file or folder of the file system.
    public class ShellItem
    {
        public ShellItem(string path)
        {
            FullPath = path;
            IsFolder = Directory.Exists(path);
            Name = Path.GetFileName(path.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar));
            Identifier = IsFolder ? Name : Path.GetFileNameWithoutExtension(path);
        }
        public string FullPath { get; private set; }
        public bool IsFolder { get; private set; }
        public string Name { get; private set; }
        public string Identifier { get; private set; }
    }

    // A shell item as a list shows it: its path, date, type name and size (files only).
    public class ShellItemLink
    {
        public ShellItemLink(ShellItem item)
        {
            Item = item;
            if (item.IsFolder)
            {
                DateModified = Directory.GetLastWriteTime(item.FullPath);
                TypeName = "File folder";
            }
            else
            {
                var info = new FileInfo(item.FullPath);
                DateModified = info.LastWriteTime;
                Size = info.Length;
                string extension = info.Extension.TrimStart('.').ToUpperInvariant();
                TypeName = extension.Length > 0 ? extension + " File" : "File";
            }
        }
        public ShellItem Item { get; private set; }
        public string FullPath { get { return Item.FullPath; } }
        public DateTime DateModified { get; private set; }
        public string TypeName { get; private set; }
        public long? Size { get; private set; }
        public override string ToString() { return Item.Name; }
    }
}

namespace DevExpress.Dialogs.Core.ViewModel
{
    using DevExpress.Dialogs.Core.Items;

    // The view models of one dialog; removing one may dispose it.
    public class KernelViewModel : IDisposable
    {
        readonly List<IDisposable> viewModels = new List<IDisposable>();
        public void AddViewModel(IDisposable viewModel) { viewModels.Add(viewModel); }
        public void RemoveViewModel(IDisposable viewModel, bool dispose)
        {
            if (viewModels.Remove(viewModel) && dispose) viewModel.Dispose();
        }
        public void Dispose()
        {
            foreach (var viewModel in viewModels.ToArray()) viewModel.Dispose();
            viewModels.Clear();
        }
    }

    // The items of the current folder (folders first, then files, by name); DataSourceChanged when the folder changes.
    public class ListViewViewModel : IDisposable
    {
        // The folder is listed at once, on the caller's thread: no scheduler is needed.
        public ListViewViewModel(Func<TaskScheduler> schedulerFactory) { }
        public IBindingList Items { get; private set; }
        public event EventHandler DataSourceChanged;

        public void SetCurrentPathItem(string path)
        {
            var items = new BindingList<ShellItemLink>();
            if (!string.IsNullOrEmpty(path) && Directory.Exists(path))
            {
                foreach (var folder in Directory.GetDirectories(path).OrderBy(p => p, StringComparer.OrdinalIgnoreCase)) items.Add(new ShellItemLink(new ShellItem(folder)));
                foreach (var file in Directory.GetFiles(path).OrderBy(p => p, StringComparer.OrdinalIgnoreCase)) items.Add(new ShellItemLink(new ShellItem(file)));
            }
            Items = items;
            var handler = DataSourceChanged;
            if (handler != null) handler(this, EventArgs.Empty);
        }

        public void Dispose()
        {
            Items = null;
        }
    }
}
