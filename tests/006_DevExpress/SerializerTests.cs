/*
 * Serializes components on an example form through the serializers named by their
 * DesignerSerializer attributes and checks the generated code as lines. Lines trims each line and
 * drops blank ones, and IndexOf finds the first line with a given ending, so the tests can check
 * both content and order, such as a property set between BeginInit and EndInit. Gauge, Badge,
 * BadgeColors and BadgeItems are local types that each route one kind of member to a DevExpress
 * serializer. BadgeColors records, whenever Hint is read, whether Hint counted as localizable at
 * that moment.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DesignerExample;
using DevExpress.Utils.Design;
using DevExpress.Utils.MVVM.Services;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Mask;
using Xunit;

namespace DevExpress.Design.Tests
{
    /// <summary>Components written as CodeDom statements through the serializers their [DesignerSerializer]
    /// attributes name, as the example host's serialization manager finds them.</summary>
    public class SerializerTests
    {
        /// <summary>
        /// Trim also removes the '\r' left by splitting on '\n'; dropping blank lines changes what
        /// the line indexes count.
        /// </summary>
        static string[] Lines(string code) => code.Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries).Select(l => l.Trim()).ToArray();
        /// <summary>
        /// Lines carry prefixes such as "this.textEdit1", so they are matched by their ending; the
        /// result is -1 when no line matches.
        /// </summary>
        static int IndexOf(string[] lines, string end) => Array.FindIndex(lines, l => l.EndsWith(end, StringComparison.Ordinal));

        [Fact]
        public void AnEditorsSettingsAreWrittenBetweenBeginInitAndEndInitWithItsMaskAsSetCalls()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var edit = (TextEdit)host.Add(typeof(TextEdit));
                edit.Properties.ReadOnly = true;
                edit.Properties.Mask.EditMask = "dd/MM/yyyy";
                edit.Properties.Mask.MaskType = MaskType.DateTime;

                var lines = Lines(host.Serialize(edit));
                int begin = IndexOf(lines, ".BeginInit();"), readOnly = IndexOf(lines, "this.textEdit1.Properties.ReadOnly = true;"), end = IndexOf(lines, ".EndInit();");
                // The failure message dumps the whole generated code to show where ReadOnly was
                // written.
                Assert.True(begin >= 0 && begin < readOnly && readOnly < end, string.Join("\n", lines));
                Assert.True(IndexOf(lines, ".Set(\"mask\", \"dd/MM/yyyy\");") > begin);
                Assert.True(IndexOf(lines, ".Set(\"maskType\", \"DateTime\");") > begin);
            }
        }

        [Fact]
        public void MaskSettingsTakeTheOlderMaskPropertiesOnlyWhenTheyHoldNoMask()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var own = (TextEdit)host.Add(typeof(TextEdit));
                // MaskSettings holds its own mask, and the older Mask properties are set as well.
                own.Properties.MaskSettings.Set("mask", "c");
                own.Properties.Mask.EditMask = "n2";
                own.Properties.Mask.MaskType = MaskType.Numeric;
                var none = (TextEdit)host.Add(typeof(TextEdit));

                var lines = Lines(host.Serialize(own));
                // Only the MaskSettings value is written, so the older "n2" and Numeric settings
                // are not carried over.
                Assert.Equal(new[] { "Set(\"mask\", \"c\");" }, lines.Where(l => l.Contains(".Set(")).Select(l => l.Substring(l.IndexOf("Set("))));
                // An untouched edit has no mask of either kind, so no Set call is written for it.
                Assert.DoesNotContain(Lines(host.Serialize(none)), l => l.Contains(".Set("));
            }
        }

        [Fact]
        public void ASitedComponentIsLeftToTheComponentSerializerWithoutInitCalls()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var item = host.Add(typeof(DevExpress.XtraEditors.Repository.RepositoryItemTextEdit));

                var lines = Lines(host.Serialize(item));
                Assert.Contains("this.repositoryItemTextEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemTextEdit();", lines);
                // The repository item gets its constructor line but no BeginInit or EndInit calls.
                Assert.DoesNotContain(lines, l => l.Contains("Init()"));
            }
        }

        [Fact]
        public void ADevExpressControlIsWrittenByTheControlSerializerAndReadByTheComponentOne()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var gauge = (Gauge)host.Add(typeof(Gauge));
                // 3 differs from Level's [DefaultValue(0)], so the property is written.
                gauge.Level = 3;

                Assert.Contains("this.gauge1.Level = 3;", Lines(host.Serialize(gauge)));
                // Reading back with a null code object throws and names the parameter
                // "codeObject".
                var e = Assert.Throws<ArgumentNullException>(() => new DXControlCodeDomSerializer().Deserialize(new DesignerSerializationManager(host), null));
                Assert.Equal("codeObject", e.ParamName);
            }
        }

        [Fact]
        public void ACollectionIsWrittenItemByItemAndAnInheritedOneOnlyWithItsNewItems()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var badge = (Badge)host.Add(typeof(Badge));
                badge.Items.Add("one");
                badge.Items.Add("two");

                var calls = Lines(host.Serialize(badge)).Where(l => l.Contains(".Add(")).Select(l => l.Substring(l.IndexOf(".Add(")));
                // One Add call is written per item, in the collection's order.
                Assert.Equal(new[] { ".Add(\"one\");", ".Add(\"two\");" }, calls);
            }
            var serializer = new DXCollectionCodeDomSerializer();
            // The delta is what the new list holds beyond the old: {A, B} to {A, B, C} gives C.
            Assert.Equal(new[] { "C" }, serializer.GetCollectionDeltaCore(new[] { "A", "B" }, new[] { "A", "B", "C" }).Cast<string>());
            // Duplicates are counted: the old list has one A and the new one has two, so one A
            // remains.
            Assert.Equal(new[] { "A" }, serializer.GetCollectionDeltaCore(new[] { "A" }, new[] { "A", "A" }).Cast<string>());
            Assert.Equal(new[] { "A", "B" }, serializer.GetCollectionDeltaCore(new string[0], new[] { "A", "B" }).Cast<string>());
            var unsited = new Component();
            // The shared "A" and the unsited component are both left out, leaving only "B".
            Assert.Equal(new object[] { "B" }, serializer.GetCollectionDelta(new object[] { "A" }, new object[] { "A", unsited, "B" }).Cast<object>());
        }

        [Fact]
        public void SkinColoursAreWrittenByNameOnlyWhileTheSettingsAskForItAndLocalizationIsRestored()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var badge = (Badge)host.Add(typeof(Badge));
                badge.Colors.Back = DevExpress.LookAndFeel.DXSkinColors.ForeColors.Critical;
                badge.Colors.Hint = "Overdue";

                // While AskForSkinColours is true, the skin colour is written by name with an "@"
                // prefix.
                Assert.Contains("this.badge1.Colors.Back = System.Drawing.Color.FromName(\"@Critical\");", Lines(host.Serialize(badge)));
                // Hint was read during serializing while its Localizable attribute was suppressed,
                // so the read recorded false.
                Assert.False(badge.Colors.HintLocalizableWhenRead);
                // After serializing, Hint is localizable again.
                Assert.True(((LocalizableAttribute)TypeDescriptor.GetProperties(typeof(BadgeColors))["Hint"].Attributes[typeof(LocalizableAttribute)]).IsLocalizable);
                TypeDescriptor.Refresh(typeof(Color)); // Mono drops a removed provider's converter only then
                Assert.IsType<ColorConverter>(TypeDescriptor.GetConverter(typeof(Color)));

                badge.Colors.AskForSkinColours = false;
                // With AskForSkinColours false, the colour is written as plain ARGB values.
                Assert.Contains("this.badge1.Colors.Back = System.Drawing.Color.FromArgb(0, 0, 0, 0);", Lines(host.Serialize(badge)));
                // Without skin-colour serialization, Hint is not suppressed and reads as
                // localizable.
                Assert.True(badge.Colors.HintLocalizableWhenRead);
            }
        }

        [Fact]
        public void HtmlTemplatesAreAddedToTheirCollectionAndWrittenWithTheirMarkup()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var templates = (DevExpress.Utils.Html.HtmlTemplateCollection)host.Add(typeof(DevExpress.Utils.Html.HtmlTemplateCollection));
                var card = (DevExpress.Utils.Html.HtmlTemplate)host.Add(typeof(DevExpress.Utils.Html.HtmlTemplate));
                card.Template = "<div>${Name}</div>";
                templates.Add(card);
                templates.Add((DevExpress.Utils.Html.HtmlTemplate)host.Add(typeof(DevExpress.Utils.Html.HtmlTemplate)));

                var lines = Lines(host.Serialize(templates));
                // Each template's Add must come after the collection is created, and the two Add
                // calls must follow each other in the order they were added.
                int add1 = Array.IndexOf(lines, "this.htmlTemplateCollection1.Add(this.htmlTemplate1);");
                Assert.True(add1 > Array.IndexOf(lines, "this.htmlTemplateCollection1 = new DevExpress.Utils.Html.HtmlTemplateCollection();"));
                Assert.Equal("this.htmlTemplateCollection1.Add(this.htmlTemplate2);", lines[add1 + 1]);
                Assert.Equal("//", lines[1]);
                // The code opens with a comment block that names the collection.
                Assert.Equal("// htmlTemplateCollection1", lines[2]);
                Assert.Contains("this.htmlTemplate1.Template = \"<div>${Name}</div>\";", lines);
            }
        }

        [Fact]
        public void ServiceRegistrationsAreWrittenAsTheRegisterCallThatFitsTheirArguments()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var context = (DevExpress.Utils.MVVM.MVVMContext)host.Add(typeof(DevExpress.Utils.MVVM.MVVMContext));
                context.RegistrationExpressions.Add(RegistrationExpression.RegisterDispatcherService("ui", false));
                context.RegistrationExpressions.Add(RegistrationExpression.RegisterMessageBoxService(null, true, DefaultMessageBoxServiceType.XtraMessageBox));
                // The owner is the root form, so it is written as "this".
                context.RegistrationExpressions.Add(RegistrationExpression.RegisterMessageBoxService("owned", true, (Form)host.Host.RootComponent, DefaultMessageBoxServiceType.FlyoutMessageBox));
                context.RegistrationExpressions.Add(RegistrationExpression.RegisterXtraOpenFileDialogService("open", false, FileBrowserStyle.Skin));
                context.RegistrationExpressions.Add(RegistrationExpression.RegisterXtraSaveFileDialogService("save", false, FileBrowserStyle.Default));

                const string Type = "DevExpress.Utils.MVVM.Services.";
                // Each call is cut from "Register" on and the namespace prefix is removed, leaving
                // the method and its arguments.
                var calls = Lines(host.Serialize(context)).Where(l => l.Contains(".RegistrationExpressions.Add(")).Select(l => l.Substring(l.IndexOf(".Register") + 1).Replace(Type, ""));
                // A save dialog service with the default style is written as
                // RegisterSaveFileDialogService without the style argument.
                Assert.Equal(new[]
                {
                    "RegisterDispatcherService(\"ui\", false));",
                    "RegisterMessageBoxService(null, true, DefaultMessageBoxServiceType.XtraMessageBox));",
                    "RegisterMessageBoxService(\"owned\", true, this, DefaultMessageBoxServiceType.FlyoutMessageBox));",
                    "RegisterXtraOpenFileDialogService(\"open\", false, FileBrowserStyle.Skin));",
                    "RegisterSaveFileDialogService(\"save\", false));",
                }, calls);
            }
        }
    }

    /// <summary>A control of our own, written through the DevExpress control serializer.</summary>
    [DesignerSerializer(typeof(DXControlCodeDomSerializer), typeof(CodeDomSerializer))]
    public class Gauge : Control
    {
        /// <summary>
        /// [DefaultValue(0)] keeps a Level of 0 out of the generated code.
        /// </summary>
        [DefaultValue(0)] public int Level { get; set; }
    }

    /// <summary>A component of our own with skin colours and a collection of its own kind.</summary>
    public class Badge : Component
    {
        /// <summary>
        /// Content visibility has the serializer write the members of Colors and the items of
        /// Items, not an assignment of a new object, since both properties are get-only.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public BadgeColors Colors { get; } = new BadgeColors();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public BadgeItems Items { get; } = new BadgeItems();
    }

    /// <summary>
    /// Color properties are written through the skin-colours serializer, which consults the
    /// interface members below.
    /// </summary>
    [DesignerSerializer(typeof(DXSkinColorsCodeDomSerializer), typeof(CodeDomSerializer))]
    public class BadgeColors : DevExpress.Utils.Colors.ISupportDXSkinColorsSerialization
    {
        string hint;
        public Color Back { get; set; }
        /// <summary>The hint; reading it notes whether it counted as localizable then.</summary>
        [Localizable(true), DefaultValue(null)]
        public string Hint
        {
            get
            {
                // The attribute is read through TypeDescriptor at the moment of the read, so it
                // reflects any suppression in force during serializing.
                HintLocalizableWhenRead = ((LocalizableAttribute)TypeDescriptor.GetProperties(typeof(BadgeColors))["Hint"].Attributes[typeof(LocalizableAttribute)]).IsLocalizable;
                return hint;
            }
            set => hint = value;
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public bool HintLocalizableWhenRead { get; private set; }
        [Browsable(false), DefaultValue(true)] public bool AskForSkinColours { get; set; } = true;
        /// <summary>
        /// The serializer writes skin colours by name only while AskForSkinColours is true.
        /// </summary>
        bool DevExpress.Utils.Colors.ISupportDXSkinColorsSerialization.ShouldSerialize => AskForSkinColours;
        /// <summary>
        /// Hint is the property whose Localizable attribute is suppressed while skin colours are
        /// written.
        /// </summary>
        string[] DevExpress.Utils.Colors.ISupportDXSkinColorsSerialization.SuppressedLocalizableProperties => new[] { "Hint" };
    }

    /// <summary>
    /// Items are written one Add call at a time through the DevExpress collection serializer.
    /// </summary>
    [DesignerSerializer(typeof(DXCollectionCodeDomSerializer), typeof(CodeDomSerializer))]
    public class BadgeItems : System.Collections.ObjectModel.Collection<string> { }
}
