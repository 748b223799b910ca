/*
 * Produces gallery image infos that point at images in the images assembly, after first making
 * sure the current project references that assembly.
 */
namespace DevExpress.Utils.Design {
    sealed class DevExpressImagesChangeSetHandler : RasterChangeSetHandlerBase
    {
        readonly System.IServiceProvider provider;

        public DevExpressImagesChangeSetHandler(System.IServiceProvider provider) => this.provider = provider;

        /// <summary>
        /// Runs once per ApplyChanges call, before any item is converted.
        /// </summary>
        protected override void Initialize() => this.EnsureImagesAssemblyReference();

        void EnsureImagesAssemblyReference() => 
            ProjectHelper.EnsureAssemblyReference(  
                this.provider, "DevExpress.Images.v24.1, Version=24.1.4.0, Culture=neutral, PublicKeyToken=b88d1754d700e49a", true);

        /// <summary>
        /// The change set key is not used; the name, uri and image all come from the gallery item.
        /// </summary>
        protected override ImageInfo CreateImageCore(RasterChangeSetItem item) => new DXGalleryImageInfo(item.Item.FriendlyName, item.Item.Uri, item.Item.Image);
    }
}
