/*
 * Drives the DevExpress image editors as a user would. Each test adds a component to an
 * ExampleHost, opens an editor through a smart-tag action, host.Edit or host.EditComponent, and
 * answers its dialogs with DialogSteps.Answer, picking files in the open-file dialog with Pick.
 * The constructor writes image files into a new temporary folder per instance, which Dispose
 * deletes, and xUnit builds a new instance for each test, so every test starts from the same
 * files. Answers check the form's type first and return on a mismatch, because Answer passes every
 * modal form, file dialogs included, to the same answer. The last tests check the editor
 * factories, and the SVG box editor's transactions.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DesignerExample;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.Utils.Svg;
using DevExpress.XtraBars;
using DevExpress.XtraEditors;
using Xunit;

namespace DevExpress.Design.Tests
{
    /// <summary>Image collections, the image of a property, the SVG image box.</summary>
    public class ImageEditorTests : IDisposable
    {
        /// <summary>
        /// A new GUID per instance keeps each test's files apart from any folder an earlier
        /// instance created.
        /// </summary>
        readonly string folder = Path.Combine(Path.GetTempPath(), "ImageEditorTests" + Guid.NewGuid().ToString("N"));

        public ImageEditorTests()
        {
            DesignTimeTools.IsDesignMode = true; // as the example's start sets it: the editors open their designer dialogs
            Directory.CreateDirectory(folder);
            // Red, green and blue PNGs are written through ProjectImageTests.Save. Later asserts
            // read a pixel back to tell which file a collection ended up with.
            foreach (var c in new[] { Color.Red, Color.Green, Color.Blue }) ProjectImageTests.Save(File(c.Name.ToLower() + ".png"), c);
            // broken.png has an image extension but text content, and bad.svg is XML with no svg
            // root: both are there to be refused.
            System.IO.File.WriteAllText(File("broken.png"), "no image");
            System.IO.File.WriteAllText(File("dot.svg"), "<svg xmlns=\"http://www.w3.org/2000/svg\" width=\"16\" height=\"16\"><circle cx=\"8\" cy=\"8\" r=\"6\"/></svg>");
            System.IO.File.WriteAllText(File("bad.svg"), "<notsvg/>");
        }
        /// <summary>
        /// Removes the folder and everything in it once the test instance is done.
        /// </summary>
        public void Dispose() => Directory.Delete(folder, true);
        string File(string name) => Path.Combine(folder, name);

        /// <summary>Picks the files in Mono's open-file dialog: its Personal place (the home folder), then their names in the
        /// name box, then Open, each once the dialog has drawn the thumbnails of the folder it shows (leaving the folder and Open
        /// stop their thread, which waits for the dialog's thread). The dialog opens in its last folder, or in a Desktop folder
        /// that a new machine lacks once that is gone, and refuses to open from a folder that is not there.</summary>
        internal static void Pick(Form fileDialog, params string[] files)
        {
            // Pump is given no done condition here, so each of these waits lasts the full second.
            DialogSteps.Pump(1000);
            DialogSteps.Click(DialogSteps.All(fileDialog).Single(c => c.Text == "Personal"));
            DialogSteps.Pump(1000);
            // The editable combo box is the file name box. Each path is quoted and the quoted
            // paths are joined with spaces, so several full paths are chosen at once.
            DialogSteps.All(fileDialog).OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = string.Join(" ", files.Select(f => "\"" + f + "\""));
            DialogSteps.Find<Button>(fileDialog, "Open").PerformClick();
        }
        /// <summary>
        /// A file dialog is recognised as a nested type of CommonDialog that holds a combo box,
        /// which tells it from the other modal forms the answer receives.
        /// </summary>
        internal static bool IsFileDialog(Form form) => form.GetType().DeclaringType == typeof(CommonDialog) && DialogSteps.All(form).OfType<ComboBox>().Any();

        [Fact]
        public void ImagesLoadedFromDiskInTheCollectionEditorAndOneRemovedAreTheImageCollections()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var images = (ImageCollection)host.Add(typeof(ImageCollection));
                // IsType checks the designer's type and returns it typed, so its verbs can be
                // read.
                var designer = Assert.IsType<ImageCollectionDesigner>(host.Designer(images));
                Assert.Contains("From Disk...", designer.Verbs.Cast<DesignerVerb>().Select(v => v.Text));
                // Only the collection's own action list is wanted; Single fails if there is none
                // or several.
                var actions = host.ActionLists(images).OfType<ImageCollectionActionListCore>().Single();

                // "Edit Images...": the collection editor of Images; a broken file among the chosen ones is left out.
                DialogSteps.Answer(actions.OnEditImages, form =>
                {
                    // The file dialog is answered here and the answer then returns at the next
                    // check, since that form is no collection editor.
                    if (IsFileDialog(form)) Pick(form, File("blue.png"), File("broken.png"), File("red.png"));
                    if (!(form is DXCollectionEditorBase.DXCollectionEditorBaseForm editor)) return;
                    // Load From Disk opens the file dialog. Of blue, broken and red, broken.png
                    // cannot load, so two items result with blue first, and removing item 0 leaves
                    // red.
                    editor.ContentControl.AddItem(editor.CreateNewItemTypes().First(t => t.DisplayName == "Load From Disk"));
                    Assert.Equal(2, editor.ContentControl.Items.Count);
                    editor.ContentControl.RemoveItem(editor.ContentControl.Items[0]);
                    editor.OkButton.PerformClick();
                });

                // Both the key and the pixel are checked, so the surviving key is known to belong
                // to the red image.
                Assert.Equal(new[] { "red.png" }, images.Images.Keys);
                Assert.Equal(Color.Red.ToArgb(), ((Bitmap)images.Images[0]).GetPixel(8, 8).ToArgb());
            }
        }

        [Fact]
        public void ImagesLoadedFromDiskInTheDPIAwareEditorAndOneDeletedAreTheDPIAwareCollections()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var images = (DPIAwareImageCollection)host.Add(typeof(DPIAwareImageCollection));
                // host.Edit opens the editor of the Images property, which here is the DPI-aware
                // collection form.
                DialogSteps.Answer(() => host.Edit(images, "Images"), form =>
                {
                    if (IsFileDialog(form)) Pick(form, File("green.png"), File("red.png"));
                    if (!(form is DPIAwareImageCollectionEditorForm editor)) return;
                    // Load Images is a drop-down button whose popup menu holds From Disk. Clicking
                    // that item opens the file dialog, which is answered by the same answer above.
                    var menu = (PopupMenu)DialogSteps.Find<DropDownButton>(editor, "Load Images").DropDownControl;
                    menu.LinksPersistInfo.Cast<LinkPersistInfo>().Select(l => l.Item).First(i => i.Caption == "From Disk...").PerformClick();
                    // The red row picked in the grid (once it shows the rows loaded) enables Delete.
                    var view = (XtraGrid.Views.Grid.GridView)DialogSteps.Find<XtraGrid.GridControl>(editor).MainView;
                    // The rows may appear after the click returns, so the grid is pumped until it
                    // shows both rows or a second has passed.
                    DialogSteps.Pump(1000, () => view.RowCount == 2);
                    // Each row's Icon column (a picture editor's) shows the row's own image.
                    var rows = DialogSteps.Find<XtraGrid.GridControl>(editor).Rows.Cast<DataGridViewRow>();
                    // Rows are ordered by key, green.png before red.png, and each icon's centre
                    // pixel is compared, so a row showing another row's image fails.
                    Assert.Equal(new[] { Color.Green.ToArgb(), Color.Red.ToArgb() }, rows.OrderBy(r => r.Cells["gridColImageKey"].FormattedValue)
                        .Select(r => (Bitmap)r.Cells["gridColIcon"].FormattedValue).Select(i => i.GetPixel(i.Width / 2, i.Height / 2).ToArgb()));
                    // Each 16x16 image ticks its Default (16x16) box (the box draws the cell's value) and no other DPI's.
                    var dpis = new[] { "gridCol96DPI", "gridCol120DPI", "gridCol144DPI", "gridCol192DPI" };
                    Assert.All(rows, r => Assert.Equal(new object[] { true, false, false, false }, dpis.Select(d => r.Cells[d].Value)));
                    // The red item is located in the controller's item list and its index is
                    // turned into a grid row handle, so focusing it does not depend on the order
                    // the grid shows.
                    view.FocusedRowHandle = view.GetRowHandle(editor.Controller.ItemList.IndexOf(editor.Controller.ItemList.First(i => i.Image.ImageKey == "red.png")));
                    var delete = DialogSteps.Find<SimpleButton>(editor, "Delete");
                    Assert.True(delete.Enabled);
                    DialogSteps.Click(delete);
                    // The form is closed rather than confirmed; the assert after Answer expects
                    // the deletion to have reached the collection anyway.
                    editor.Close();
                });
                Assert.Equal(new[] { "green.png" }, images.Images.Select(i => i.ImageKey));
            }
        }

        [Fact]
        public void AnImageImportedInTheImageOptionsEditorBecomesTheButtonsImage()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var button = (SimpleButton)host.Add(typeof(SimpleButton));
                // Editing ImageOptions opens the image options editor, whose Import button raises
                // the file dialog that picks green.png.
                DialogSteps.Answer(() => host.Edit(button, "ImageOptions"), form =>
                {
                    if (IsFileDialog(form)) Pick(form, File("green.png"));
                    if (!(form is ImageOptionsEditorForm editor)) return;
                    // The first tab is selected before Import; the asserts below expect a raster
                    // Image and no SvgImage.
                    editor.TabControl.SelectedTabPageIndex = 0;
                    DialogSteps.Click(DialogSteps.Find<SimpleButton>(editor, "Import..."));
                    // The OK button is found by its DialogResult, not by its text.
                    DialogSteps.Click(DialogSteps.All(editor).OfType<SimpleButton>().First(b => b.DialogResult == DialogResult.OK));
                });
                Assert.Null(button.ImageOptions.SvgImage);
                Assert.Equal(Color.Green.ToArgb(), ((Bitmap)button.ImageOptions.Image).GetPixel(8, 8).ToArgb());
            }
        }

        [Fact]
        public void AnSvgFileImportedInTheSvgImageEditorBecomesThePictureEditsSvgImageAndAFileThatIsNoSvgIsRefused()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var picture = (PictureEdit)host.Add(typeof(PictureEdit));
                // The queue gives bad.svg to the first file dialog and dot.svg to the second,
                // matching the two Import clicks below.
                var files = new Queue<string>(new[] { File("bad.svg"), File("dot.svg") });
                var refusals = new List<string>();
                DialogSteps.Answer(() => host.Edit(picture, "SvgImage"), form =>
                {
                    if (IsFileDialog(form)) Pick(form, files.Dequeue());
                    // A form titled Import is the refusal raised for bad.svg: it is recorded and
                    // dismissed with OK so the second Import can proceed.
                    if (form.Text == "Import")
                    {
                        refusals.Add(form.Text);
                        DialogSteps.Find<Button>(form, "OK").PerformClick();
                    }
                    if (!(form is ImageEditorFormBase editor)) return;
                    editor.TabControl.SelectedTabPageIndex = 0;
                    // The first Import gets bad.svg and is refused. The second gets dot.svg, and
                    // the OK click then commits it.
                    DialogSteps.Click(DialogSteps.Find<SimpleButton>(editor, "Import..."));
                    DialogSteps.Click(DialogSteps.Find<SimpleButton>(editor, "Import..."));
                    DialogSteps.Click(DialogSteps.All(editor).OfType<SimpleButton>().First(b => b.DialogResult == DialogResult.OK));
                });
                // Exactly one refusal is expected, and the SVG kept must contain the circle, so
                // the second file is the one that was taken.
                Assert.Single(refusals);
                Assert.Contains("circle", Assert.IsType<SvgImage>(picture.SvgImage).Text);
            }
        }

        [Fact]
        public void TheDPIAwareEditorFormLoadsAsTheDesignersDocumentWithNoCollection()
        {
            // The designer makes the form through its parameterless constructor (no collection) and loads it in its view.
            var errors = new List<Exception>();
            // Exceptions raised on the UI thread while the form loads go to
            // Application.ThreadException, not to the test. They are collected and checked after
            // the handler is removed.
            System.Threading.ThreadExceptionEventHandler told = (s, e) => errors.Add(e.Exception);
            Application.ThreadException += told;
            try
            {
                using (var host = new ExampleHost(typeof(DPIAwareImageCollectionEditorForm)))
                using (var frame = new Form())
                {
                    // The designer's view is shown inside a frame so that the root form loads, and
                    // Pump waits up to half a second for it to become visible.
                    frame.Controls.Add((Control)host.View);
                    frame.Show();
                    DialogSteps.Pump(500, () => ((Form)host.Host.RootComponent).Visible);
                }
            }
            finally { Application.ThreadException -= told; }
            Assert.Empty(errors);
        }

        [Fact]
        public void TheImageEditorsFindTheirFactoryAndFileDialogByKindAndRefuseOtherKinds()
        {
            // The raster kind stands under several names: one factory and one file filter for all of them.
            var raster = ImageEditorFactory.Store(ImageCollectionItemKind.Raster);
            // Bitmap and DevExpress_Images must return the very same factory as Raster. Svg must
            // return a different one, and Any must throw.
            Assert.Same(raster, ImageEditorFactory.Store(ImageCollectionItemKind.Bitmap));
            Assert.Same(raster, ImageEditorFactory.Store(ImageCollectionItemKind.DevExpress_Images));
            Assert.NotSame(raster, ImageEditorFactory.Store(ImageCollectionItemKind.Svg));
            Assert.Throws<NotImplementedException>(() => ImageEditorFactory.Store(ImageCollectionItemKind.Any));
            // The raster filter is checked by prefix only. The SVG filter, requested with true,
            // must match in full, including its All Files part.
            Assert.StartsWith("Image file(*.png", OpenImageFileHelper.Factory[ImageCollectionItemKind.DevExpress_Images].GetFilterString(false));
            Assert.Equal("Svg Image file(*.svg)|*.svg|All Files (*.*)|*.*", OpenImageFileHelper.Factory[ImageCollectionItemKind.Svg].GetFilterString(true));
            // The collection editor makes items of the four image info kinds only.
            Assert.Throws<ArgumentException>(() => ImageCollectionFactory.Default.GetItemFactory(typeof(SvgImageInfo)));
        }

        [Fact]
        public void TheSvgImageBoxEditorCommitsTheBoxsChangesOnOkAndCancelsThemOtherwise()
        {
            // Each result runs the same steps on a fresh host, so the records of one run cannot
            // leak into the other.
            foreach (var result in new[] { DialogResult.OK, DialogResult.Cancel })
                using (var host = new ExampleHost(typeof(Form)))
                {
                    // Off the surface: Mono cannot make the box's designer (README, "006 under Mono").
                    var box = new SvgImageBox();
                    // changed records each component the change service reports, and transactions
                    // records whether each closed transaction was committed.
                    var changed = new List<object>();
                    var transactions = new List<bool>();
                    ((IComponentChangeService)host.GetService(typeof(IComponentChangeService))).ComponentChanged += (s, e) => changed.Add(e.Component);
                    host.Host.TransactionClosed += (s, e) => transactions.Add(e.TransactionCommitted);
                    // EditComponent must return the box it was given. The answer sets this run's
                    // result on the customization form, and setting DialogResult closes a modal
                    // form.
                    DialogSteps.Answer(() => Assert.Same(box, host.EditComponent(box)), form =>
                    {
                        if (!(form is DevExpress.XtraVerticalGrid.SvgImageBoxCustomizationForm customization)) return;
                        Assert.Same(box, DialogSteps.Find<PropertyGrid>(customization).SelectedObject);
                        form.DialogResult = result;
                    });
                    // OK must give one committed transaction and one change on the box, while
                    // Cancel must give one uncommitted transaction and no change.
                    Assert.Equal(new[] { result == DialogResult.OK }, transactions);
                    Assert.Equal(result == DialogResult.OK ? new object[] { box } : new object[0], changed);
                }
        }
    }
}
