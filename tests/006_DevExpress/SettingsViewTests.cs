/*
 * Drives the project settings tool window end to end against a temporary folder holding an
 * App.config. Each test writes a project file listing references, opens the folder as the current
 * project, opens the window through the designer command and works its editors the way a user
 * would. It then checks which page is shown or what the App.config now contains. The constructor
 * and Dispose share the folder and the process-wide current DTE, so every test starts from the
 * same config and no forms stay open afterwards. ShowSettings and Choose pump the message loop
 * after each step so that work queued on it runs before the next check.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DesignerExample;
using DevExpress.Utils.Design;
using DevExpress.VisualStudioInterop.Base;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraEditors;
using Xunit;

namespace DevExpress.Design.Tests
{
    /// <summary>The WinForms project settings: the tool window over a project folder's app.config, as the IDE opens it.</summary>
    public class SettingsViewTests : IDisposable
    {
        /// <summary>
        /// A unique folder per test instance, and xUnit creates one instance per test, so tests
        /// never see each other's files; Dispose removes it.
        /// </summary>
        readonly string folder = Path.Combine(Path.GetTempPath(), "settings-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// The baseline App.config has only a startup section; tests that need stored settings
        /// splice them in just before &lt;startup&gt;.
        /// </summary>
        const string Config = "<?xml version=\"1.0\" encoding=\"utf-8\"?>\n<configuration>\n  <startup>\n    <supportedRuntime version=\"v4.0\" sku=\".NETFramework,Version=v4.8\" />\n  </startup>\n</configuration>\n";

        public SettingsViewTests()
        {
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "App.config"), Config);
            // Installs a new DTE object for each test; Dispose sets it back to null.
            DevExpress.VisualStudioInterop.Base.VisualStudioInterop.CurrentDTE = new StandInDTE();
        }
        public void Dispose()
        {
            // The list is copied first because disposing a form removes it from
            // Application.OpenForms while that collection would still be enumerated; this also
            // closes popups and error panels a test left open.
            foreach (var form in Application.OpenForms.Cast<Form>().ToList()) form.Dispose();
            // Recursive, since the tests leave App.config and Depot.csproj in the folder.
            Directory.Delete(folder, true);
            DevExpress.VisualStudioInterop.Base.VisualStudioInterop.CurrentDTE = null; // the next test starts with no project open
        }

        /// <summary>
        /// Writes a minimal project file with one Reference per name, for example
        /// Project("DevExpress.Data") gives &lt;Reference Include="DevExpress.Data" /&gt;, and with
        /// no names an empty ItemGroup; then opens the folder as the current project.
        /// </summary>
        void Project(params string[] references)
        {
            File.WriteAllText(Path.Combine(folder, "Depot.csproj"), "<Project><ItemGroup>" + string.Concat(references.Select(r => "<Reference Include=\"" + r + "\" />")) + "</ItemGroup></Project>");
            DevExpress.VisualStudioInterop.Base.VisualStudioInterop.OpenFolder(folder);
        }

        /// <summary>Opens the settings as the IDE's command does, and gives the tool window once its page has loaded.</summary>
        static Form ShowSettings()
        {
            // The host is only the designer context the command runs from and is disposed at once;
            // the tool window it opens outlives it.
            using (var host = new ExampleHost(typeof(UserControl)))
                WinFormsSettingsDesigner.Show(host);
            // Found by caption; Single throws if no settings window is open or if more than one
            // is.
            var window = Application.OpenForms.Cast<Form>().Single(f => f.Text == "DevExpress Project Settings");
            DialogSteps.Pump(100);
            return window;
        }
        /// <summary>Opens a gallery editor's popup, clicks the item of the caption and OK, as the user does.</summary>
        static void Choose(Control window, string editor, string caption)
        {
            // The editor is looked up by control name anywhere in the window's control tree;
            // Single throws if the name is missing or repeated.
            var edit = DialogSteps.All(window).OfType<PopupGalleryEdit>().Single(e => e.Name == editor);
            edit.ShowPopup();
            // The popup is a top-level form of its own, so it is taken from Application.OpenForms
            // rather than from under the window.
            var popup = Application.OpenForms.OfType<PopupGalleryForm>().Single();
            // Searches every group of the gallery and takes the first item with the caption; First
            // throws if none matches.
            var item = popup.GalleryControl.Gallery.Groups.Cast<GalleryItemGroup>().SelectMany(g => g.Items.Cast<GalleryItem>()).First(i => i.Caption == caption);
            popup.GalleryControl.Gallery.OnItemClick(item);
            // OK commits the clicked item to the editor, and the pump lets that change reach the
            // page.
            popup.OkButton.PerformClick();
            DialogSteps.Pump(50);
        }

        [Fact]
        public void ASkinPaletteAndFontChosenInTheSettingsAreWrittenToTheAppConfig()
        {
            Project("DevExpress.Data");
            var window = ShowSettings();

            // Each choice is its own popup round trip; the long pump after all three gives the
            // page time to write the App.config before it is read.
            Choose(window, "pgSkin", "The Bezier");
            Choose(window, "pgPalette", "VS Blue");
            DialogSteps.All(window).OfType<CheckEdit>().Single(c => c.Name == "ceSegoeUIFontBehavior").Checked = true;
            DialogSteps.Pump(1500);

            string config = File.ReadAllText(Path.Combine(folder, "App.config"));
            // The skin is stored with a Skin/ prefix, while the palette and the font behavior are
            // stored as plain names.
            Assert.Contains("<value>Skin/The Bezier</value>", config);
            Assert.Contains("<value>VS Blue</value>", config);
            Assert.Contains("<value>UseSegoeUI</value>", config);
        }

        [Fact]
        public void AddingTheLibrariesTurnsTheEmptyPageIntoTheSettings()
        {
            // No references at all, so the page must offer to add the libraries instead of showing
            // the settings.
            Project();
            var window = ShowSettings();
            Assert.Single(DialogSteps.All(window).OfType<WinFormsSettingsEmptyView>());

            var messages = new System.Collections.Generic.List<string>();
            // The second handler records the caption of any form it is given and closes it, so the
            // empty list below means the click brought up no dialog.
            DialogSteps.Answer(() => { DialogSteps.Find<SimpleButton>(window, "Add Libraries").PerformClick(); DialogSteps.Pump(100); }, form => { messages.Add(form.Text); form.Close(); });

            Assert.Empty(messages);
            Assert.Single(DialogSteps.All(window).OfType<WinFormsSettingsView>());
            // The next open finds the libraries in the project file: the settings, not the empty page.
            window.Dispose();
            DevExpress.VisualStudioInterop.Base.VisualStudioInterop.OpenFolder(folder);
            Assert.Single(DialogSteps.All(ShowSettings()).OfType<WinFormsSettingsView>());
        }

        [Fact]
        public void ThePageShowsTheAppConfigsSettingsAndIsDisabledWhereItCannotBeRead()
        {
            // Adds an applicationSettings section ahead of <startup>; the page must show the skin
            // without its prefix, so Skin/Office 2019 Colorful becomes Office 2019 Colorful.
            File.WriteAllText(Path.Combine(folder, "App.config"), Config.Replace("<startup>", "<applicationSettings><DevExpress.LookAndFeel.Design.AppSettings>"
                + "<setting name=\"DefaultAppSkin\" serializeAs=\"String\"><value>Skin/Office 2019 Colorful</value></setting>"
                + "<setting name=\"DefaultPalette\" serializeAs=\"String\"><value>Forest</value></setting>"
                + "</DevExpress.LookAndFeel.Design.AppSettings></applicationSettings><startup>"));
            Project("DevExpress.Data");
            var window = ShowSettings();
            var view = DialogSteps.All(window).OfType<WinFormsSettingsView>().Single();
            Assert.Equal("Office 2019 Colorful", DialogSteps.All(view).OfType<PopupGalleryEdit>().Single(e => e.Name == "pgSkin").EditValue);
            Assert.Equal("Forest", DialogSteps.All(view).OfType<PopupGalleryEdit>().Single(e => e.Name == "pgPalette").EditValue);
            Assert.True(view.Enabled);
            window.Dispose();

            // Unparseable XML: the next open shows the settings view disabled rather than failing.
            File.WriteAllText(Path.Combine(folder, "App.config"), "<configuration><broken");
            Assert.False(DialogSteps.All(ShowSettings()).OfType<WinFormsSettingsView>().Single().Enabled);
        }

        [Fact]
        public void AWriteThatFailsIsShownInTheErrorPanelUntilItIsClosed()
        {
            Project("DevExpress.Data");
            var window = ShowSettings();
            var view = DialogSteps.All(window).OfType<WinFormsSettingsView>().Single();
            // The file is broken only after the page has loaded, so the failure comes from the
            // write that the choice triggers and not from the read.
            File.WriteAllText(Path.Combine(folder, "App.config"), "<configuration><broken");

            Choose(window, "pgSkin", "WXI");
            DialogSteps.Pump(1500);

            // The error panel is a top-level form, and its text starts with the exception's type
            // name.
            var panel = Application.OpenForms.OfType<DevExpress.XtraEditors.Internal.InformationPanelToolForm>().Single();
            Assert.StartsWith("Error: System.Xml.XmlException", panel.Flyout.Text);
            Assert.False(view.Enabled);
            DialogSteps.Find<Button>(panel, "Close").PerformClick();
            // Closing the panel enables the view again, and the broken file is left exactly as it
            // was.
            Assert.True(view.Enabled);
            Assert.Equal("<configuration><broken", File.ReadAllText(Path.Combine(folder, "App.config")));
        }

        [Fact]
        public void TheLookAndFeelEditorsLinkOpensTheProjectSettingsOnce()
        {
            Project("DevExpress.Data");
            using (var host = new ExampleHost(typeof(Form)))
            {
                var button = (SimpleButton)host.Add(typeof(SimpleButton));
                // Two rounds: the second click on the link must not open a second settings window,
                // which the Single check at the end proves.
                for (int i = 0; i < 2; i++)
                {
                    DialogSteps.Answer(() => host.Edit(button, "LookAndFeel"), form =>
                    {
                        var link = DialogSteps.All(form).Single(c => c.Name == "projectSettingsHyperlink");
                        // Both widths are read inside the handler, while the LookAndFeel dialog is
                        // still open.
                        Assert.Equal(DialogSteps.Find<PropertyGrid>(form).Width, link.Width); // laid out across the dialog, as the grid under it
                        DialogSteps.Click(link);
                    });
                    DialogSteps.Pump(100);
                }
            }
            Assert.Single(Application.OpenForms.Cast<Form>(), f => f.Text == "DevExpress Project Settings");
        }
    }
}
