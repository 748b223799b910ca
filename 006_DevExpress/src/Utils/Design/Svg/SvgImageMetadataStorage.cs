/*
 * Loads a catalog of SVG image metadata from an XML manifest resource embedded in this assembly
 * and serves lookups by category and file name. The shared Default instance reads the resource
 * once when the class is first used. Each Item element in the document becomes an
 * SvgImageMetadata: its category is the name of its parent element, file name and tags come from
 * its attributes, and an optional attribute gives its flags. SvgImagesMetadata keeps these in a
 * dictionary keyed by the case-insensitive SvgImageKey, returns null for unknown pairs and
 * enumerates the stored values.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using System.IO;
using System.Collections;
using System.Diagnostics;

namespace DevExpress.Utils.Design.Svg {
    [DebuggerDisplay("SvgImageMetadata(Category={category},FileName={fileName})")]
    public class SvgImageMetadata {
        readonly string category;
        readonly string fileName;
        /// <summary>
        /// Tags returns this same array instance, so callers share it.
        /// </summary>
        readonly string[] tags;
        readonly SvgImageAttributes attributes;

        internal SvgImageMetadata(string category, string fileName, string[] tags, SvgImageAttributes attributes) {
            this.category = category;
            this.fileName = fileName;
            this.tags = tags;
            this.attributes = attributes;
        }

        public string Category {
            get { return category; }
        }
        public string FileName {
            get { return fileName; }
        }
        public string[] Tags {
            get { return tags; }
        }
        public SvgImageAttributes Attributes {
            get { return attributes; }
        }
    }
        
    [DebuggerDisplay("SvgImagesMetadata(Count={metadataCore.Count})")]
    public class SvgImagesMetadata : IEnumerable<SvgImageMetadata>, IDisposable {
        readonly Dictionary<SvgImageKey, SvgImageMetadata> metadataCore;

        internal SvgImagesMetadata() {
            // The capacity only presizes the dictionary; it does not limit the count.
            this.metadataCore = new Dictionary<SvgImageKey, SvgImageMetadata>(4096);
        }

        /// <summary>
        /// Returns null for an unknown category and file name rather than throwing.
        /// </summary>
        public SvgImageMetadata this[string category, string fileName] {
            get {
                SvgImageMetadata result;
                if(metadataCore.TryGetValue(new SvgImageKey(category, fileName), out result))
                    return result;
                return null;
            }
        }

        /// <summary>
        /// Add throws when two items have the same category and file name ignoring case, which
        /// stops loading.
        /// </summary>
        internal void Initialize(IEnumerable<SvgImageMetadata> metadata) {
            foreach(SvgImageMetadata item in metadata) {
                SvgImageKey key = new SvgImageKey(item.Category, item.FileName);
                metadataCore.Add(key, item);
            }
        }

        IEnumerator<SvgImageMetadata> IEnumerable<SvgImageMetadata>.GetEnumerator() {
            return GetEnumeratorCore();
        }
        IEnumerator IEnumerable.GetEnumerator() {
            return GetEnumeratorCore();
        }
        IEnumerator<SvgImageMetadata> GetEnumeratorCore() {
            return metadataCore.Values.GetEnumerator();
        }

        #region IDisposable
        /// <summary>
        /// Dispose only empties the dictionary; afterwards lookups return null and enumeration
        /// yields nothing.
        /// </summary>
        public void Dispose() {
            metadataCore.Clear();
        }
        #endregion
    }

    public class SvgImageMetadataStorage {
        /// <summary>
        /// Built in a static field initializer, so a failure while loading surfaces as a
        /// TypeInitializationException on first use of the class.
        /// </summary>
        public static SvgImageMetadataStorage Default = new SvgImageMetadataStorage();
  
        readonly SvgImagesMetadata metadata;

        SvgImageMetadataStorage() {
            this.metadata = LoadMetadata();
        }

        public SvgImagesMetadata Metadata {
            get { return metadata; }
        }

        SvgImagesMetadata LoadMetadata() {
            var result = new SvgImagesMetadata();
            using(Stream stream = CreateDataStream()) {
                XElement image = SafeXml.CreateXElement(stream, null);
                // Descendants finds Item elements at any depth; Select is lazy, so each item is
                // built while Initialize walks the sequence.
                IEnumerable<SvgImageMetadata> enumerator = image.Descendants("Item").Select(x => CreateSvgImageMetadata(x));
                result.Initialize(enumerator);
            }
            return result;
        }
        static SvgImageMetadata CreateSvgImageMetadata(XElement xItem) {
            string fileName = xItem.GetFileName();
            string category = xItem.GetCategory();
            string[] tags = xItem.GetTags();
            SvgImageAttributes attributes = xItem.GetAttributes();
            return new SvgImageMetadata(category, fileName, tags, attributes);
        }

        static Stream CreateDataStream() {
            return typeof(SvgImageMetadataStorage).Assembly.GetManifestResourceStream(
                "DevExpress.Design.Utils.ImageEditor.ImageEditor.SvgImageEditor.SvgImagesMetadata.xml");
        }
    }
    static class SvgImageElementExtensions {
        public static string GetFileName(this XElement @this) {
            // FileName is required: a missing attribute makes Value throw a
            // NullReferenceException, and the same holds for Tags below.
            return @this.Attribute("FileName").Value;
        }
        public static string GetCategory(this XElement @this) {
            // The category is the parent element's local name, so an Item inside an element named
            // Arrows gets category "Arrows".
            return @this.Parent.Name.LocalName;
        }
        public static string[] GetTags(this XElement @this) {
            string rawTags = @this.Attribute("Tags").Value;
            return ImageGalleryHelper.SplitRawTags(rawTags);
        }
        /// <summary>
        /// A missing Attributes attribute yields the Default value; otherwise Enum.Parse is
        /// case-sensitive here and throws on a name the enum does not define.
        /// </summary>
        public static SvgImageAttributes GetAttributes(this XElement @this) {
            XAttribute rawAttrs = @this.Attribute("Attributes");
            if(rawAttrs == null)
                return SvgImageAttributes.Default;
            return (SvgImageAttributes)Enum.Parse(typeof(SvgImageAttributes), rawAttrs.Value);
        }
    }
}
