/*
 * Applies a design-time skin to look-and-feel objects. Initializing the root and updating it both
 * go through one helper. That helper stops the object from using the default look-and-feel, then
 * sets the design-time skin name with a palette chosen from the service provider given at
 * construction.
 */
using DevExpress.LookAndFeel;
using DevExpress.Utils.Design;
using System;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
namespace DevExpress.LookAndFeel.DesignService
{
    public class VSLookAndFeelService : LookAndFeelService
    {
        /// <summary>
        /// Stored once and passed to the palette lookup on every initialization and update.
        /// </summary>
        System.IServiceProvider servProvider;
        public VSLookAndFeelService(IServiceProvider servProvider)
        {
            this.servProvider = servProvider;
        }
        public override void UpdateRootLookAndFeel()
        {
            base.UpdateRootLookAndFeel();
            // An update restyles only the parent look-and-feel; when there is no parent, only the
            // base update runs.
            if (LookAndFeel.ParentLookAndFeel != null)
            {
                InitializeLookAndFeelCore(LookAndFeel.ParentLookAndFeel);
            }
        }
        public override void InitializeRootLookAndFeel(UserLookAndFeel lookAndFeel)
        {
            base.InitializeRootLookAndFeel(lookAndFeel);
            InitializeLookAndFeelCore(lookAndFeel);
        }
        /// <summary>
        /// Virtual so a subclass can choose the palette; by default VSThemeHelper picks it from the
        /// stored provider.
        /// </summary>
        protected virtual string GetAppropriateSkinPaletteName(IServiceProvider servProvider)
        {
            return VSThemeHelper.GetAppropriateSkinPaletteName(servProvider);
        }
        void InitializeLookAndFeelCore(UserLookAndFeel lookAndFeel)
        {
            // Cleared before the skin is set, so the object uses the explicit skin and palette set
            // below.
            if(lookAndFeel.UseDefaultLookAndFeel)
            {
                lookAndFeel.UseDefaultLookAndFeel = false;
            }
            string paletteName = GetAppropriateSkinPaletteName(servProvider);
            lookAndFeel.SetSkinStyle(WindowsFormsDesignTimeSettings.DesignTimeSkinName, paletteName);
        }
    }
}
