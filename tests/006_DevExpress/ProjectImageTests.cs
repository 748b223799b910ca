/*
 * Drives the image picker and the image collections' "From Referenced Assemblies..." and "From
 * Project Resources..." commands against a project built on disk for each test. NewProject writes
 * the folder, optionally with a .resx holding images and a compiled ShopIcons.dll that the .csproj
 * references, and IDE.OpenFolder makes that folder the current project. Dialogs are answered
 * through DialogSteps callbacks. The results are read back from the collections or from the .resx
 * through Nodes(string). The IDE's current project is process-wide state, so Dispose clears it
 * after every test.
 */
using System;
using System.CodeDom.Compiler;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Resources;
using System.Windows.Forms;
using DesignerExample;
using DevExpress.Utils;
using DevExpress.Utils.Design.ImagePickerAddon;
using DevExpress.VisualStudioInterop.Base;
using DevExpress.XtraBars.Docking2010;
using DevExpress.XtraBars.Navigation;
using DevExpress.XtraEditors;
using Xunit;
using IDE = DevExpress.VisualStudioInterop.Base.VisualStudioInterop;

namespace DevExpress.Design.Tests
{
    /// <summary>
    /// The images of the IDE's project (a folder of images with a .resx and a referenced image library)
    /// through the image picker and the image collections' "From Referenced Assemblies..." and "From Project Resources...".
    /// </summary>
    public class ProjectImageTests : IDisposable
    {
        /// <summary>
        /// xUnit creates and disposes one instance per test method, so this runs after each test
        /// whether it passed or failed.
        /// </summary>
        public void Dispose() => IDE.CurrentDTE = null; // the next test starts with no project open
        [Fact]
        public void TheImagePickerAddsABrowsedImageToTheProjectResources()
        {
            string folder = NewProject();
            var resx = Path.Combine(folder, "Properties", "Resources.resx");

            // Delete.png is selected but typed as "Remove", so the resource takes the typed name
            // while the copied file keeps Delete.png's bytes.
            DialogResult result = AddToResources(folder, "Delete.png", "Remove.png");

            Assert.Equal(DialogResult.OK, result);
            var node = Nodes(resx).Single(n => n.Name == "Remove");
            // GetFullPath normalises the stored reference so it compares with the absolute path of
            // the Resources folder beside Properties.
            Assert.Equal(Path.Combine(folder, "Resources", "Remove.png"), Path.GetFullPath(node.FileRef.FileName));
            Assert.Equal(File.ReadAllBytes(Path.Combine(folder, "Images", "Delete.png")), File.ReadAllBytes(node.FileRef.FileName));
            // The string entry that NewProject wrote must survive the picker rewriting the .resx.
            Assert.Contains("Title", Nodes(resx).Select(n => n.Name));
        }

        [Fact]
        public void TheBrowseTabListsTheSubfoldersAndImagesOfTheFolderBrowsedToAndShowsItOnTheNextOpen()
        {
            string folder = NewProject();
            Directory.CreateDirectory(Path.Combine(folder, "Images", "Icons"));
            // The picker is opened twice and only the first opening navigates, so the second
            // opening shows whether the browsed folder was remembered.
            for (int open = 0; open < 2; open++)
                using (var picker = new Picker(folder))
                {
                    picker.Tab("Browse");
                    if (open == 0) DialogSteps.Find<ImageBrowserControl>(picker.View).ShowFolder(Path.Combine(folder, "Images"));
                    var shown = DialogSteps.Find<ListView>(picker.View).Items.Cast<ListViewItem>().Select(i => i.Text).ToList();
                    // The subfolder comes first, but the order of the files is not fixed, so only
                    // the entries after the first are sorted before comparing.
                    Assert.Equal(new[] { "Icons", "Add.png", "Delete.png", "Star.svg" }, shown.Take(1).Concat(shown.Skip(1).OrderBy(n => n)));
                }
        }

        [Fact]
        public void ThePickerRefusesANameWithAFolderAndKeepsEveryImageItAddsUnderANameOfItsOwn()
        {
            // With no Properties/Resources.resx, the picker has to create a resource file of its
            // own.
            string folder = NewProject(resx: false);
            string caption = null;

            // "icons/Add" holds a folder separator, so the add dialog is refused; the form that
            // appears instead goes to the message callback, which records its caption.
            AddToResources(folder, "Add.png", "icons/Add", f => caption = f.Text);
            Assert.Equal("Error", caption);
            // A refused add leaves either no Resource1.resx or one with no entries.
            Assert.False(File.Exists(Path.Combine(folder, "Resource1.resx")) && Nodes(Path.Combine(folder, "Resource1.resx")).Any());

            // A project without resources gets Resource1.resx; an image of a name the project has is copied beside it.
            AddToResources(folder, "Add.png", "Add");
            // "Add" is already taken by the first add, so this image is stored as "Add1" and its
            // file carries Delete.png's bytes.
            AddToResources(folder, "Delete.png", "Add");
            var nodes = Nodes(Path.Combine(folder, "Resource1.resx"));
            Assert.Equal(new[] { "Add", "Add1" }, nodes.Select(n => n.Name).OrderBy(n => n));
            Assert.Equal(File.ReadAllBytes(Path.Combine(folder, "Images", "Delete.png")), File.ReadAllBytes(nodes.Single(n => n.Name == "Add1").FileRef.FileName));

            // A name that an image of the resource file has is numbered too.
            folder = NewProject(imagesInResx: true);
            // Here "Add" is taken by an existing .resx entry (Add, Delete, Star, Title) rather
            // than by an earlier add, and it is numbered the same way.
            AddToResources(folder, "Delete.png", "Add");
            nodes = Nodes(Path.Combine(folder, "Properties", "Resources.resx"));
            Assert.Equal(new[] { "Add", "Add1", "Delete", "Star", "Title" }, nodes.Select(n => n.Name).OrderBy(n => n));
            Assert.Equal(File.ReadAllBytes(Path.Combine(folder, "Images", "Delete.png")), File.ReadAllBytes(nodes.Single(n => n.Name == "Add1").FileRef.FileName));
        }

        [Fact]
        public void ThePickersGalleryShowsTheImageLibraryByCategoryAndItsFilterHidesOne()
        {
            using (var picker = new Picker(NewProject()))
            {
                picker.Tab("SVG");
                // The gallery is found by control name because the view holds many controls.
                var gallery = (DevExpress.XtraBars.Ribbon.Gallery.GalleryControl)DialogSteps.All(picker.View).First(c => c.Name == "galleryControl");
                // The gallery fills its groups in the background, so messages are pumped until
                // groups appear, with 5000 as the limit.
                DialogSteps.Pump(5000, () => gallery.Gallery.Groups.Count > 0);
                Func<string[]> shown = () => gallery.Gallery.Groups.Cast<DevExpress.XtraBars.Ribbon.GalleryItemGroup>().Where(g => g.Visible).Select(g => g.Caption).ToArray();
                // The groups are the library's categories, in this order, and each group's items
                // are its SVG files.
                Assert.Equal(new[] { "Actions", "Edit" }, gallery.Gallery.Groups.Cast<DevExpress.XtraBars.Ribbon.GalleryItemGroup>().Select(g => g.Caption));
                Assert.Equal(new[] { "add.svg", "remove.svg" }, gallery.Gallery.Groups[0].Items.Select(i => i.Caption));

                // The filter's choice is kept between sessions: clicking "Edit" twice turns it over and back.
                picker.Button("wuiButtons", "Filter");
                var filter = DialogSteps.Find<ListBoxControl>(picker.View);
                // The click point is the Edit item's rectangle offset 2 pixels inward, so it lands
                // inside that item.
                var click = filter.GetItemRectangle(filter.Items.Cast<object>().ToList().FindIndex(i => filter.GetItemText(i) == "Edit"));
                // OnMouseClick is protected, so reflection raises it directly, as if the list had
                // been clicked at that point.
                Action clickEdit = () => typeof(Control).GetMethod("OnMouseClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                    .Invoke(filter, new object[] { new MouseEventArgs(MouseButtons.Left, 1, click.X + 2, click.Y + 2, 0) });
                // The starting state comes from filter choices saved by earlier sessions, so it is
                // read first rather than assumed.
                bool editShown = shown().Contains("Edit");
                clickEdit();
                // One click flips the Edit group's visibility; Actions is never affected.
                Assert.Equal(editShown ? new[] { "Actions" } : new[] { "Actions", "Edit" }, shown());
                clickEdit();
                // A second click restores the state found at the start.
                Assert.Equal(editShown, shown().Contains("Edit"));
            }
        }

        [Fact]
        public void FromReferencedAssembliesAddsTheCheckedImagesOfTheProjectsLibrary()
        {
            string folder = NewProject(library: true);
            // library: true compiles lib/ShopIcons.dll and references it from Shop.csproj, so the
            // library becomes one of the project's references.
            IDE.OpenFolder(folder);
            using (var host = new ExampleHost(typeof(Form)))
            {
                var images = (ImageCollection)host.Add(typeof(ImageCollection));
                var vector = (SvgImageCollection)host.Add(typeof(SvgImageCollection));

                // Checking the "Icons" category node checks the two images under it; the SVG
                // collection takes the "Vector" category instead.
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, images, "From Referenced Assemblies..."), form => Check(form, "Icons"));
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, vector, "From Referenced Assemblies..."), form => Check(form, "Vector"));

                // The keys are the embedded resource names without extension, e.g. the file
                // ShopIcons.Icons.Add.png gives "ShopIcons.Icons.Add".
                Assert.Equal(new[] { "ShopIcons.Icons.Add", "ShopIcons.Icons.Delete" }, images.Images.Keys.OrderBy(k => k));
                // Add.png was filled red by Save, so any pixel of the 16 x 16 image, here (8, 8),
                // is pure red.
                Assert.Equal(Color.FromArgb(255, 0, 0), ((Bitmap)images.Images["ShopIcons.Icons.Add"]).GetPixel(8, 8));
                Assert.Equal(new[] { "ShopIcons.Vector.Dot", "ShopIcons.Vector.Star" }, vector.ImageInfos.Select(i => i.Name).OrderBy(n => n));
                // Only the Dot image was written with a circle; Star is a rectangle.
                Assert.Contains("<circle", vector["ShopIcons.Vector.Dot"].Text);
            }
        }

        [Fact]
        public void FromReferencedAssembliesOffersNoImageTheCollectionHasAndWarnsWhenNoLibraryHasImages()
        {
            IDE.OpenFolder(NewProject(library: true));
            using (var host = new ExampleHost(typeof(Form)))
            {
                var images = (ImageCollection)host.Add(typeof(ImageCollection));
                // The first run adds Add.png, so the collection already holds it when the dialog
                // opens the second time.
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, images, "From Referenced Assemblies..."), form => Check(form, "Add.png"));
                string[] offered = null;
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, images, "From Referenced Assemblies..."), form =>
                {
                    // The tree is read before anything is checked, so offered records exactly what
                    // the second run offered.
                    offered = Nodes(DialogSteps.Find<TreeView>(form).Nodes).Select(n => n.Text).ToArray();
                    Check(form, "Delete.png");
                });

                Assert.DoesNotContain("Add.png", offered);
                // Both images are present after the second run: one from each run.
                Assert.Equal(new[] { "ShopIcons.Icons.Add", "ShopIcons.Icons.Delete" }, images.Images.Keys.OrderBy(k => k));
            }

            // This project has no library, so no reference holds images.
            IDE.OpenFolder(NewProject());
            using (var host = new ExampleHost(typeof(Form)))
            {
                var images = (ImageCollection)host.Add(typeof(ImageCollection));
                string warning = null;
                // Every form that appears is closed; its caption is recorded only when it is the
                // warning.
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, images, "From Referenced Assemblies..."), form => { if (form.Text == "Warning") warning = form.Text; form.Close(); });

                Assert.Equal("Warning", warning);
                Assert.Equal(0, images.Images.Count);
            }
        }

        [Fact]
        public void FromProjectResourcesAddsTheCheckedImagesOfTheProjectsResxAndSaysWhenItHasNone()
        {
            // The .resx lists Add and Delete as bitmaps and Star as an SVG image, all as file
            // references into Images.
            IDE.OpenFolder(NewProject(imagesInResx: true));
            using (var host = new ExampleHost(typeof(Form)))
            {
                var images = (ImageCollection)host.Add(typeof(ImageCollection));
                var vector = (SvgImageCollection)host.Add(typeof(SvgImageCollection));

                // For the raster collection, indexes 0 and 1 are Add and Delete, so the list
                // offers only bitmaps.
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, images, "From Project Resources..."), form => PickResources(form, 0, 1));
                // For the SVG collection, index 0 is Star, the only SVG entry in the .resx.
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, vector, "From Project Resources..."), form => PickResources(form, 0));

                Assert.Equal(new[] { "Add", "Delete" }, images.Images.Keys.OrderBy(k => k));
                // Delete.png was filled blue, so the added bitmap must be the Delete entry's file.
                Assert.Equal(Color.FromArgb(0, 0, 255), ((Bitmap)images.Images["Delete"]).GetPixel(8, 8));
                Assert.Equal(new[] { "Star" }, vector.ImageInfos.Select(i => i.Name));
            }

            IDE.OpenFolder(NewProject());
            using (var host = new ExampleHost(typeof(Form)))
            {
                var images = (ImageCollection)host.Add(typeof(ImageCollection));
                string said = null;
                // A .resx holding only a string offers nothing, so an information message is shown
                // instead of the list.
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, images, "From Project Resources..."), form => { if (form.Text == "Information") said = form.Text; form.Close(); });

                Assert.Equal("Information", said);
                Assert.Equal(0, images.Images.Count);
            }
        }

        [Fact]
        public void AnSvgImageAddedToTheResourcesIsTheSvgItIsUnderTheOfferedNameWithoutItsExtension()
        {
            string folder = NewProject();
            using (var picker = new Picker(folder))
            {
                // The buttons at the top right, Help too, lie within their panel.
                var buttons = DialogSteps.All(picker.View).First(c => c.Name == "windowsUIButtonPanel1");
                // The failure message names the bounds of the button that fell outside the panel's
                // client area.
                Assert.All(buttons.Controls.Cast<Control>(), b => Assert.True(buttons.ClientRectangle.Contains(b.Bounds), b.Bounds + " lies outside " + buttons.ClientRectangle));
                picker.Tab("SVG");
                var gallery = (DevExpress.XtraBars.Ribbon.Gallery.GalleryControl)DialogSteps.All(picker.View).First(c => c.Name == "galleryControl");
                DialogSteps.Pump(5000, () => gallery.Gallery.Groups.Count > 0);
                // The first item of the first group (Actions) is add.svg from the referenced image
                // library.
                gallery.Gallery.Groups[0].Items[0].Checked = true; // add.svg of the image library
                DialogSteps.Answer(() => picker.Button("windowsUIButtonPanel1", "AddToResources"), Ok);
            }
            // With a null name the offered name is kept, which is the file name without extension:
            // "Star".
            AddToResources(folder, "Star.svg", null); // a file of the Browse tab

            // "add" keeps the gallery file's lower case and "Star" keeps the browsed file's case;
            // both lose the .svg extension.
            foreach (var name in new[] { "add", "Star" })
            {
                var node = Nodes(Path.Combine(folder, "Properties", "Resources.resx")).Single(n => n.Name == name);
                // TypeName is assembly-qualified, so the type's full name must be followed by a
                // comma.
                Assert.StartsWith(typeof(DevExpress.Utils.Svg.SvgImage).FullName + ",", node.FileRef.TypeName);
                // The referenced file holds the SVG markup itself rather than a raster rendering
                // of it.
                Assert.StartsWith("<svg", File.ReadAllText(node.FileRef.FileName));
            }
        }

        [Fact]
        public void ImportInFromProjectResourcesAddsTheChosenFileToTheResourceFileAndListsItToBeChecked()
        {
            string folder = NewProject(imagesInResx: true);
            // Green.png is written at the project root, outside Images, so only Import can bring
            // it into the .resx.
            Save(Path.Combine(folder, "Green.png"), Color.Green);
            IDE.OpenFolder(folder);
            using (var host = new ExampleHost(typeof(Form)))
            {
                var images = (ImageCollection)host.Add(typeof(ImageCollection));
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, images, "From Project Resources..."), form =>
                {
                    // The callback also receives the file dialog that Import opens; it picks
                    // Green.png and returns, leaving the resource list to be answered.
                    if (ImageEditorTests.IsFileDialog(form)) { ImageEditorTests.Pick(form, Path.Combine(folder, "Green.png")); return; }
                    DialogSteps.Click(DialogSteps.Find<SimpleButton>(form, "Import..."));
                    // After the import the list holds Add, Delete and Green, so index 2 is the
                    // imported image.
                    PickResources(form, 2);
                });

                // Only Green was checked, so it is the only key.
                Assert.Equal(new[] { "Green" }, images.Images.Keys);
                Assert.Equal(Color.Green.ToArgb(), ((Bitmap)images.Images["Green"]).GetPixel(8, 8).ToArgb());
            }
        }

        /// <summary>The image picker of the IDE, open beside a user control's designer of the project.</summary>
        sealed class Picker : IDisposable
        {
            /// <summary>
            /// The host owns the design surface that the designer window is opened on; both are
            /// released in Dispose.
            /// </summary>
            readonly ExampleHost host;
            readonly IWindow designer;
            public Picker(string folder)
            {
                // Opening the folder makes it the current project, which OpenDesigner then uses to
                // open UserControl1.
                var project = IDE.OpenFolder(folder);
                host = new ExampleHost(typeof(UserControl));
                designer = IDE.CurrentDTE.OpenDesigner(host.Host, project, "UserControl1");
                DevExpressImagePicker.Show(host);
                // DoEvents lets the picker's form show, so OpenForms contains it; Single then
                // requires that exactly one open form holds a picker view.
                Application.DoEvents();
                View = Application.OpenForms.Cast<Form>().Select(f => f.Controls.OfType<ImagePickerView>().FirstOrDefault()).Single(v => v != null);
            }
            public ImagePickerView View { get; }
            public void Tab(string caption)
            {
                var tabs = DialogSteps.Find<OfficeNavigationBar>(View);
                // Selecting the navigation bar item switches the view to that page; Single throws
                // if no item, or more than one, has the caption.
                tabs.SelectedItem = tabs.Items.Single(i => i.Text == caption);
            }
            public void Button(string panel, string caption)
            {
                var buttons = (WindowsUIButtonPanel)DialogSteps.All(View).First(c => c.Name == panel);
                // The panel is looked up by name and the button by caption, then clicked as the
                // user would click it.
                buttons.PerformClick(buttons.Buttons[caption]);
            }
            /// <summary>
            /// The picker form is closed first, then the designer without saving, then the host
            /// that both were built on.
            /// </summary>
            public void Dispose()
            {
                View.FindForm().Close();
                designer.Close(VsSaveChanges.vsSaveChangesNo);
                host.Dispose();
            }
        }

        /// <summary>The picker's Browse tab: the image file chosen in the folder is added to the resources under the name typed
        /// (null: the name offered).</summary>
        static DialogResult AddToResources(string folder, string file, string name, Action<Form> message = null)
        {
            using (var picker = new Picker(folder))
            {
                picker.Tab("Browse");
                // The Images folder is always shown, so file must name one of Add.png, Delete.png
                // or Star.svg.
                DialogSteps.Find<ImageBrowserControl>(picker.View).ShowFolder(Path.Combine(folder, "Images"));
                DialogSteps.Find<ListView>(picker.View).Items.Cast<ListViewItem>().Single(i => i.Text == file).Selected = true;
                // The result stays None when only a message appears, as in the refused-name case.
                DialogResult result = DialogResult.None;
                DialogSteps.Answer(() => picker.Button("windowsUIButtonPanel1", "AddToResources"), form =>
                {
                    // A form without the add-to-resource control is a message: it goes to the
                    // optional callback and is then closed without adding anything.
                    if (!(DialogSteps.All(form).OfType<AddToResourceDialogControl>().Any())) { message?.Invoke(form); form.Close(); return; }
                    // ComboBoxEdit derives from TextEdit, so excluding it leaves the single box
                    // for the resource name.
                    if (name != null) DialogSteps.All(form).OfType<TextEdit>().Single(t => !(t is ComboBoxEdit)).Text = name;
                    // The result is read when the form closes, after Ok has clicked the button
                    // that sets it.
                    form.FormClosed += (s, e) => result = form.DialogResult;
                    Ok(form);
                });
                return result;
            }
        }

        /// <summary>The node of that text in the referenced assemblies' tree is checked (and what is under it), then OK.</summary>
        static void Check(Form form, string text)
        {
            // Nodes flattens the whole tree, so a category and a single image are found the same
            // way; Single throws if the text is missing or repeated.
            Nodes(DialogSteps.Find<TreeView>(form).Nodes).Single(n => n.Text == text).Checked = true;
            Ok(form);
        }

        /// <summary>The project resource page: the images at those indexes are checked (the first selected), then OK.</summary>
        static void PickResources(Form form, params int[] indexes)
        {
            var list = DialogSteps.Find<CheckedListBoxControl>(form);
            foreach (int i in indexes) list.SetItemChecked(i, true);
            // indexes must hold at least one entry, since the first is also made the selected
            // item.
            list.SelectedIndex = indexes[0];
            Ok(form);
        }

        /// <summary>The dialog's OK button (the one shown: an embedded view may carry a hidden one), once it is enabled (a
        /// picker that loads in the background enables it when it has loaded).</summary>
        static void Ok(Form form)
        {
            // An embedded view can carry a hidden OK button, so only a visible one counts.
            var ok = DialogSteps.All(form).OfType<Button>().First(b => b.Text == "OK" && b.Visible);
            // Messages are pumped until OK becomes enabled, with 5000 as the limit.
            DialogSteps.Pump(5000, () => ok.Enabled);
            DialogSteps.Click(ok); // the picker's buttons take no focus
        }

        /// <summary>
        /// Each node is followed by all of its descendants (depth first), at any depth.
        /// </summary>
        static System.Collections.Generic.IEnumerable<TreeNode> Nodes(TreeNodeCollection nodes)
            => nodes.Cast<TreeNode>().SelectMany(n => new[] { n }.Concat(Nodes(n.Nodes)));

        static System.Collections.Generic.List<ResXDataNode> Nodes(string resx)
        {
            // UseResXDataNodes returns nodes with their file references instead of loaded objects,
            // and BasePath resolves relative references against the .resx's folder.
            using (var reader = new ResXResourceReader(resx) { UseResXDataNodes = true, BasePath = Path.GetDirectoryName(resx) })
                return reader.Cast<DictionaryEntry>().Select(e => (ResXDataNode)e.Value).ToList();
        }

        /// <summary>
        /// A project folder: Images/Add.png (red) and Delete.png (blue) and Star.svg, Shop.csproj, Properties/Resources.resx with a
        /// string (and, where asked, the images); where asked, lib/ShopIcons.dll holding two images and two SVG images,
        /// referenced by the project.
        /// </summary>
        internal static string NewProject(bool resx = true, bool imagesInResx = false, bool library = false)
        {
            // A new GUID folder keeps each call apart from every other project, including others
            // made in the same test.
            string folder = Path.Combine(Path.GetTempPath(), "project-" + Guid.NewGuid().ToString("N"), "Shop");
            Directory.CreateDirectory(Path.Combine(folder, "Images"));
            Directory.CreateDirectory(Path.Combine(folder, "Properties"));
            // lib is created even without a library, so BuildLibrary can write into it.
            Directory.CreateDirectory(Path.Combine(folder, "lib"));
            Save(Path.Combine(folder, "Images", "Add.png"), Color.Red);
            Save(Path.Combine(folder, "Images", "Delete.png"), Color.Blue);
            File.WriteAllText(Path.Combine(folder, "Images", "Star.svg"), "<svg xmlns=\"http://www.w3.org/2000/svg\" width=\"16\" height=\"16\"><rect x=\"2\" y=\"2\" width=\"12\" height=\"12\" fill=\"#E0A000\"/></svg>");
            File.WriteAllText(Path.Combine(folder, "Shop.csproj"), "<Project Sdk=\"Microsoft.NET.Sdk\"><PropertyGroup><RootNamespace>Shop</RootNamespace></PropertyGroup>"
                + (library ? "<ItemGroup><Reference Include=\"lib/ShopIcons.dll\" /></ItemGroup>" : "") + "</Project>");
            // resx: false leaves no Properties/Resources.resx, which makes the picker create
            // Resource1.resx.
            if (resx)
                using (var writer = new ResXResourceWriter(Path.Combine(folder, "Properties", "Resources.resx")) { BasePath = Path.Combine(folder, "Properties") })
                {
                    writer.AddResource("Title", "Shop");
                    if (imagesInResx)
                        foreach (var image in new[] { "Add.png", "Delete.png", "Star.svg" })
                            writer.AddResource(new ResXDataNode(Path.GetFileNameWithoutExtension(image), new ResXFileRef(Path.Combine(folder, "Images", image),
                                image.EndsWith(".svg") ? typeof(DevExpress.Utils.Svg.SvgImage).AssemblyQualifiedName : typeof(Bitmap).AssemblyQualifiedName)));
                }
            if (library) BuildLibrary(folder);
            return folder;
        }

        /// <summary>A 16 x 16 PNG of one colour.</summary>
        internal static void Save(string path, Color color)
        {
            using (var bitmap = new Bitmap(16, 16))
            {
                // The Graphics object is disposed before saving, so the cleared pixels are in the
                // bitmap when it is saved.
                using (var g = Graphics.FromImage(bitmap)) g.Clear(color);
                bitmap.Save(path, ImageFormat.Png);
            }
        }

        static void BuildLibrary(string folder)
        {
            string sources = Path.Combine(folder, "lib");
            // Each copy is named with the resource name it is to carry in the library, because
            // embedded resources are named after their files.
            File.Copy(Path.Combine(folder, "Images", "Add.png"), Path.Combine(sources, "ShopIcons.Icons.Add.png"));
            File.Copy(Path.Combine(folder, "Images", "Delete.png"), Path.Combine(sources, "ShopIcons.Icons.Delete.png"));
            File.Copy(Path.Combine(folder, "Images", "Star.svg"), Path.Combine(sources, "ShopIcons.Vector.Star.svg"));
            File.WriteAllText(Path.Combine(sources, "ShopIcons.Vector.Dot.svg"), "<svg xmlns=\"http://www.w3.org/2000/svg\" width=\"16\" height=\"16\"><circle cx=\"8\" cy=\"8\" r=\"6\" fill=\"#2060C0\"/></svg>");
            var parameters = new CompilerParameters { OutputAssembly = Path.Combine(sources, "ShopIcons.dll") };
            // All four ShopIcons.* files are embedded; the assembly itself does not exist yet at
            // this point.
            foreach (var file in Directory.GetFiles(sources, "ShopIcons.*.*")) parameters.EmbeddedResources.Add(file);
            // The source only gives the compiler something to compile; the images are the
            // assembly's content.
            var built = new Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(parameters, "namespace ShopIcons { class Marker { } }");
            // On failure the compiler errors, one per line, become the assertion message.
            Assert.False(built.Errors.HasErrors, string.Join(Environment.NewLine, built.Errors.Cast<CompilerError>()));
        }
    }
}
