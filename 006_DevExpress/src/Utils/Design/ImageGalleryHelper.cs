/*
 * String helpers that derive a gallery item's category, display name and tags from resource keys
 * and metadata text.
 */
using System.Linq;
using System.Text;

namespace DevExpress.Utils.Design {
    public static class ImageGalleryHelper
    {
        /// <summary>
        /// Drops every character that char.IsWhiteSpace accepts, tabs and line breaks included, so
        /// "Business Objects" becomes "BusinessObjects".
        /// </summary>
        public static string CleanWhiteSpaces(string source)
        {
            StringBuilder result = new StringBuilder(source.Length);
            foreach (char ch in source)
            {
                if (!char.IsWhiteSpace(ch))
                    result.Append(ch);
            }
            return result.ToString();
        }

        public static string ExtractCategoryName(string resourceKey)
        {
            string[] parts = SplitKey(resourceKey);
            // Keys are split on both slash kinds. With two parts the folder is the category, and
            // with three or more the second part is, so "Images/actions/Add.png" yields "Actions";
            // an empty segment, as in "/Add.png", gives null.
            if (parts.Length < 2) return null;

            string category = parts.Length == 2 ? parts[0] : parts[1];
            if (string.IsNullOrEmpty(category)) return null;

            return NormalizeCategoryName(category);
        }

        public static string BuildFriendlyName(string resourceKey)
        {
            string[] parts = SplitKey(resourceKey);
            // The last segment is returned with its extension kept, for example "Add.png".
            return parts.Length == 0 ? string.Empty : parts.Last();
        }

        /// <summary>
        /// Empty pieces are dropped but spaces are not trimmed, so "a; b,,c" gives "a", " b" and
        /// "c".
        /// </summary>
        public static string[] SplitRawTags(string tags) => tags.Split(new[] { ';', ',' }, System.StringSplitOptions.RemoveEmptyEntries);

        static string NormalizeCategoryName(string name)
        {
            char[] chars = name.ToCharArray();
            for (int i = 0; i < chars.Length; i++)
            {
                // Only a plain space starts a word, and all other letters keep their case.
                bool wordStart = i == 0 || chars[i - 1] == ' ';
                if (wordStart && char.IsLower(chars[i]))
                    chars[i] = char.ToUpper(chars[i]);
            }
            return new string(chars);
        }

        static string[] SplitKey(string resourceKey) => resourceKey.Split('\\', '/');
    }
}
