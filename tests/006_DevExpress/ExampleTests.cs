using System.ComponentModel.Design;
using System.Linq;
using System.Windows.Forms;
using DesignerExample;
using Xunit;

namespace DevExpress.Design.Tests
{
    public class ExampleTests
    {
        [Fact]
        public void AComponentOnTheSurfaceGetsThe006DesignerItsAttributeNames()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var images = host.Add(typeof(DevExpress.Utils.ImageCollection));

                Assert.IsType<DevExpress.Utils.Design.ImageCollectionDesigner>(host.Designer(images));
                Assert.Contains("Edit Images...", host.Designer(images).Verbs.Cast<DesignerVerb>().Select(v => v.Text));
            }
        }
    }
}
