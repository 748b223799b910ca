/*
 * Defines the row objects of the image browser: a base with display properties, a folder row whose
 * IsFolder is true, and an image file row that owns its loaded thumbnail.
 */
using System;
using System.Drawing;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	public abstract class ShellObject {
		public string Path { get; set; }
		public string Name { get; set; }
		public virtual bool IsFolder { get { return false; } }
		public string Size { get; set; }
		public string TypeName { get; set; }
		public DateTime? DateModified { get; set; }
		public Image ThumbImage { get; set; }
		public bool ThumbIsLoaded { get; set; }
	}
	public class DirectoryObject : ShellObject {
		public override bool IsFolder { get { return true; } }
	}
	public class ImageFile : ShellObject, IDisposable {
		public ImageFileType Type { get; set; }
		public int DataSourceIndex { get; set; }
		public Size ImageSize { get; set; }

		#region IDisposable Support
		bool disposedValue = false; // To detect redundant calls

		/// <summary>
		/// Only a thumbnail flagged as loaded is disposed, since an unloaded one is the icon shared
		/// with other rows. disposedValue makes repeated calls do nothing.
		/// </summary>
		protected virtual void Dispose(bool disposing) {
			if(!disposedValue) {
				if(ThumbIsLoaded && ThumbImage != null) {
					ThumbImage.Dispose();
					ThumbImage = null;
				}
				disposedValue = true;
			}
		}

		~ImageFile() {
			Dispose(false);
		}

		public void Dispose() {
			Dispose(true);
			GC.SuppressFinalize(this);
		}
		#endregion
	}
}
