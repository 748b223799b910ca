using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DesignerExample;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.XtraBars.Designer;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraEditors;
using Xunit;

namespace DevExpress.Design.Tests
{
    /// <summary>Look and feel at design time: the look-and-feel editor, the skin drop-down, the colour editors and the
    /// IDE's look-and-feel service, as the designer opens them from a control's properties.</summary>
    public class LookAndFeelTests
    {
        public LookAndFeelTests()
        {
            // As the designer example starts: in design mode, with the design-time default look and feel.
            DesignTimeTools.IsDesignMode = true;
            if (!(UserLookAndFeel.Default is DevExpress.LookAndFeel.Design.UserLookAndFeelDefault)) UserLookAndFeel.Default = new DevExpress.LookAndFeel.Design.UserLookAndFeelDefault();
        }

        /// <summary>The skin drop-down of a look and feel's SkinName, opened as the property grid opens it.</summary>
        static string EditSkinName(ExampleHost host, UserLookAndFeel lookAndFeel)
        {
            var skinName = TypeDescriptor.GetProperties(lookAndFeel)["SkinName"];
            return (string)((UITypeEditor)skinName.GetEditor(typeof(UITypeEditor))).EditValue(null, host, skinName.GetValue(lookAndFeel));
        }
        static void ClickSkin(Form dropDown, string skin)
        {
            var gallery = DialogSteps.Find<GalleryControl>(dropDown).Gallery;
            gallery.OnItemClick(gallery.GetItemByCaption(skin));
        }

        [Fact]
        public void TheSkinAndStyleChosenInTheLookAndFeelEditorBecomeTheButtons()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var button = (SimpleButton)host.Add(typeof(SimpleButton));

                DialogSteps.Answer(() => host.Edit(button, "LookAndFeel"), form =>
                {
                    if (form is UserLookAndFeelEditorForm)
                    {
                        var lookAndFeel = (UserLookAndFeel)DialogSteps.Find<PropertyGrid>(form).SelectedObject;
                        lookAndFeel.SkinName = EditSkinName(host, lookAndFeel);
                        TypeDescriptor.GetProperties(lookAndFeel)["UseDefaultLookAndFeel"].SetValue(lookAndFeel, false);
                        DialogSteps.Find<SimpleButton>(form, "Apply").PerformClick();
                    }
                    else ClickSkin(form, "The Bezier");
                });

                Assert.Equal("The Bezier", button.LookAndFeel.ActiveSkinName);
                Assert.False(button.LookAndFeel.UseDefaultLookAndFeel);
            }
        }

        [Fact]
        public void WithoutAChoiceTheLookAndFeelStaysAsItWas()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var button = (SimpleButton)host.Add(typeof(SimpleButton));
                button.LookAndFeel.SetSkinStyle("Basic");
                string skin = null;
                bool closedByEnter = false;

                // The editor works on a copy: what its grid changed goes when it is closed without Apply.
                DialogSteps.Answer(() => host.Edit(button, "LookAndFeel"), form =>
                {
                    if (form is UserLookAndFeelEditorForm)
                    {
                        var lookAndFeel = (UserLookAndFeel)DialogSteps.Find<PropertyGrid>(form).SelectedObject;
                        lookAndFeel.SetSkinStyle("The Bezier");
                        // The skin drop-down left without a choice gives back the skin it was opened with.
                        skin = EditSkinName(host, lookAndFeel);
                        DialogSteps.Find<SimpleButton>(form, "Close").PerformClick();
                    }
                    else
                    {
                        // Enter in the list takes the skin it shows checked, as a click does, and so closes the drop-down.
                        typeof(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(DialogSteps.Find<SkinPopupControlContainer>(form), new object[] { new KeyEventArgs(Keys.Enter) });
                        closedByEnter = form.DialogResult == DialogResult.OK;
                        form.Close();
                    }
                });

                Assert.True(closedByEnter);
                Assert.Equal("The Bezier", skin);
                Assert.Equal("Basic", button.LookAndFeel.ActiveSkinName);
            }
        }

        [Fact]
        public void TheSkinDropDownOfADesignerIsShownInTheIdesDesignSkin()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var lookAndFeel = new UserLookAndFeel(null);
                string shownIn = null, chosen = null;
                // Without the IDE's look-and-feel service the list takes a skin of its own.
                DialogSteps.Answer(() => EditSkinName(host, lookAndFeel), form => { shownIn = DialogSteps.Find<SkinPopupControlContainer>(form).LookAndFeel.ActiveSkinName; form.Close(); });
                Assert.Equal("Visual Studio 2013 Blue", shownIn);

                // A designer adds the IDE's service once; the list is then shown in the design-time skin.
                LookAndFeelServiceHelper.AddVsLookAndFeelService(host);
                var service = host.GetService(typeof(ILookAndFeelService));
                LookAndFeelServiceHelper.AddVsLookAndFeelService(host);
                Assert.Same(service, host.GetService(typeof(ILookAndFeelService)));
                DialogSteps.Answer(() => chosen = EditSkinName(host, lookAndFeel), form =>
                {
                    var list = DialogSteps.Find<SkinPopupControlContainer>(form);
                    shownIn = list.LookAndFeel.ActiveSkinName;
                    ClickSkin(form, "Office 2019 Colorful");
                });
                Assert.Equal(WindowsFormsDesignTimeSettings.DesignTimeSkinName, shownIn);
                Assert.Equal("Office 2019 Colorful", chosen);
            }
        }

        [Fact]
        public void TheColourEditorsListTheSkinColoursOfTheLookAndFeel()
        {
            // ColorUI, the drop-down these editors show, wraps the framework's own colour drop-down, which Mono's
            // ColorEditor does not have: the lists it shows are taken from the editors the properties name.
            var properties = TypeDescriptor.GetProperties(typeof(AppearanceObject));
            var fore = (DXColorEditor)properties["ForeColor"].GetEditor(typeof(UITypeEditor));
            var back = (DXColorEditor)properties["BackColor"].GetEditor(typeof(UITypeEditor));
            var dark = new UserLookAndFeel(null);
            dark.SetSkinStyle("DevExpress Dark Style");
            var light = new UserLookAndFeel(null);
            light.SetSkinStyle("DevExpress Style");

            Color Named(DXColorEditor editor, UserLookAndFeel lookAndFeel, string name) => editor.GetDXSkinColors(lookAndFeel).Single(c => c.Name == name);
            Assert.Equal(Color.White.ToArgb(), Named(fore, dark, "@ControlText").ToArgb());
            Assert.Equal(Color.Black.ToArgb(), Named(fore, light, "@ControlText").ToArgb());
            Assert.DoesNotContain(back.GetDXSkinColors(dark), c => c.Name == "@ControlText");
            Assert.Contains(back.GetDXSkinColors(dark), c => c.Name == "@Primary");
        }
    }
}
