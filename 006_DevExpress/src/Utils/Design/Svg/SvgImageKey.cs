/*
 * Identifies an SVG image by category and file name, both compared ordinally while ignoring case,
 * so ("Arrows", "Up.svg") equals ("arrows", "UP.SVG").
 */
using System;
using System.Diagnostics;
using DevExpress.Utils.Base;

namespace DevExpress.Utils.Design.Svg {
    [DebuggerDisplay("SvgImageKey(Category={category},FileName={fileName})")]
    public class SvgImageKey : EquatableObject<SvgImageKey> {
        readonly string category;
        readonly string fileName;

        public SvgImageKey(string category, string fileName) {
            this.category = category;
            this.fileName = fileName;
        }

        protected override bool EqualsTo(SvgImageKey other) {
            return string.Equals(this.category, other.category, StringComparison.OrdinalIgnoreCase)
                && string.Equals(this.fileName, other.fileName, StringComparison.OrdinalIgnoreCase);
        }
        /// <summary>
        /// The hash uses the same case-insensitive comparer as EqualsTo, so equal keys hash alike,
        /// as dictionary lookup needs.
        /// </summary>
        public override int GetHashCode() {
            return HashCodeHelper.CalculateGeneric(
                StringComparer.OrdinalIgnoreCase.GetHashCode(this.category),
                StringComparer.OrdinalIgnoreCase.GetHashCode(this.fileName)
            );
        }
    }
}
