/*
 * Generates designer code for skin-color objects with two temporary changes in effect. For each
 * property named in SuppressedLocalizableProperties it sets the private isLocalizable flag of its
 * LocalizableAttribute to false, and it registers DXSkinColorConverter as the type converter for
 * Color. The base CodeDom serializer then runs, and a finally block undoes both changes even if
 * serialization throws. Objects without the interface, or whose ShouldSerialize is false, are
 * serialized with no changes.
 */
using DevExpress.Utils.Colors;
using DevExpress.Utils.Helpers;
using DevExpress.Utils.Serializing.Helpers;
using System;
using System.CodeDom;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.Reflection;

namespace DevExpress.Utils.Design {
    public class DXSkinColorsCodeDomSerializer : CodeDomSerializer {
        public override object Serialize(IDesignerSerializationManager manager, object value) {
            object result;
            ISupportDXSkinColorsSerialization supportSerialization = value as ISupportDXSkinColorsSerialization;
            if (supportSerialization != null && supportSerialization.ShouldSerialize) {
                TypeDescriptionProvider descriptionProvider = null;
                bool resetLocalizableAttribute = false;
                Type commonSkinColorsType = supportSerialization.GetType();
                Dictionary<string, bool> originalLocalizableValues = null;
                try {
                    if (supportSerialization.SuppressedLocalizableProperties.Length > 0) {
                        resetLocalizableAttribute = true;
                        originalLocalizableValues = ResetLocalizableAttribute(commonSkinColorsType, supportSerialization.SuppressedLocalizableProperties);
                    }
                    // The returned provider is kept so exactly this registration can be removed
                    // afterwards.
                    descriptionProvider = TypeDescriptor.AddAttributes(typeof(Color), new TypeConverterAttribute(typeof(DXSkinColorConverter)));
                    result = base.Serialize(manager, value);
                } finally {
                    if (descriptionProvider != null)
                        TypeDescriptor.RemoveProvider(descriptionProvider, typeof(Color));
                    if (resetLocalizableAttribute)
                        RestoreLocalizableAttribute(supportSerialization.GetType(), originalLocalizableValues);
                }
            } else {
                result = base.Serialize(manager, value);
            }
            return result;
        }

        /// <summary>
        /// Returns the original flag of each changed property, keyed by name, so only those are
        /// restored. A property is skipped if it has no LocalizableAttribute or if NativeField.Try
        /// returns null.
        /// </summary>
        static Dictionary<string, bool> ResetLocalizableAttribute(Type type, string[] propertyNames) {
            Dictionary<string, bool> result = new Dictionary<string, bool>();
            PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(type);
            for (int i = 0; i < propertyNames.Length; i++) {
                PropertyDescriptor property = properties[propertyNames[i]];
                if (property.Attributes[typeof(LocalizableAttribute)] is LocalizableAttribute localizableAttribute) {
                    FieldInfo localizableField = NativeField<LocalizableAttribute>.Try("isLocalizable");
                    if (localizableField != null) {
                        // The original value is recorded before the flag is forced to false.
                        result.Add(propertyNames[i], (bool)localizableField.GetValue(localizableAttribute));
                        localizableField.SetValue(localizableAttribute, false);
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Writes each saved flag back onto the attribute found by the same lookup used when it was
        /// cleared.
        /// </summary>
        static void RestoreLocalizableAttribute(Type type, Dictionary<string, bool> values) {
            PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(type);
            foreach (KeyValuePair<string, bool> property in values) {
                PropertyDescriptor propertyDescriptor = properties[property.Key];
                if (propertyDescriptor.Attributes[typeof(LocalizableAttribute)] is LocalizableAttribute localizableAttribute) {
                    FieldInfo localizableField = NativeField<LocalizableAttribute>.Try("isLocalizable");
                    if (localizableField != null)
                        localizableField.SetValue(localizableAttribute, property.Value);
                }
            }
        }
    }
}
