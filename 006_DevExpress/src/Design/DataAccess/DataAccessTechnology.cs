/*
 * Wraps one technology constraint class. It derives a display name from the class name, creates
 * the constraint, and looks up companion classes by name in the constraint's assembly: a
 * processing-modes set and a settings builder. FindType tries the full name, then drops trailing
 * capitalized words until a type of the required interface turns up. CreateSettingsModel picks the
 * settings model class for the chosen processing mode.
 */
using System;
using System.Linq;
using DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess.Services {
	/// <summary>
	/// One data-access technology: its constraint class and, by the same name, its processing modes and settings
	/// builder.
	/// </summary>
	public sealed class DataAccessTechnology {
		readonly Type constraintType;
		internal DataAccessTechnology(Type constraintType) {
			this.constraintType = constraintType;
			// Replace removes every occurrence of the text, not only a trailing one. For example,
			// "SqlTechnologyConstraint" gives "Sql".
			Name = constraintType.Name.Replace("TechnologyConstraint", string.Empty);
			// Activator.CreateInstance(Type) needs a public parameterless constructor, and the
			// cast fails for a class that does not implement the interface.
			Constraint = (IDataAccessTechnologyConstraint)Activator.CreateInstance(constraintType);
		}
		public string Name { get; private set; }
		public IDataAccessTechnologyConstraint Constraint { get; private set; }
		Type FindType(string suffix, Type baseType) {
			// "DevExpress.Design.DataAccess.Services" becomes the prefix
			// "DevExpress.Design.DataAccess.".
			string name = typeof(DataAccessTechnology).Namespace.Replace(".Services", string.Empty) + ".";
			string stem = Name;
			while(stem.Length > 0) {
				Type type = constraintType.Assembly.GetType(name + stem + suffix, false);
				if(type != null && baseType.IsAssignableFrom(type)) return type;
				// Finds the last capital letter after the first character and cuts the stem there.
				// For example, "SqlDataSource" is tried, then "SqlData", then "Sql". Then no
				// capital remains past index 0, FirstOrDefault gives 0, the stem becomes empty and
				// the loop ends with null. A same-named type that does not implement baseType is
				// skipped.
				int upper = Enumerable.Range(1, stem.Length - 1).Reverse().FirstOrDefault(i => char.IsUpper(stem[i]));
				stem = upper > 0 ? stem.Substring(0, upper) : string.Empty;
			}
			return null;
		}
		public IDataProcessingMode[] GetProcessingModes() {
			Type setType = FindType("DataProcessingModesSet", typeof(IDataProcessingModesSet));
			if(setType != null)
				return ((IDataProcessingModesSet)Activator.CreateInstance(setType, true)).ToArray();
			return new[] { DataProcessingModes.DirectBinding, DataProcessingModes.SimpleBinding };
		}
		public IDataSourceSettingsBuilder CreateBuilder() {
			// For each stem, the SettingsBuilder name is searched before the
			// ItemsSourceSettingsBuilder name. When neither exists, the result is null.
			Type builderType = FindType("SettingsBuilder", typeof(IDataSourceSettingsBuilder)) ?? FindType("ItemsSourceSettingsBuilder", typeof(IDataSourceSettingsBuilder));
			return builderType != null ? (IDataSourceSettingsBuilder)Activator.CreateInstance(builderType, true) : null;
		}
		public IDataSourceSettingsModel CreateSettingsModel(IDataSourceInfo info, IDataProcessingMode mode) {
			// The ControlRowSource technology ignores the mode when choosing a model and only
			// records it.
			if(Name == "ControlRowSource")
				return new ControlRowSourceSettingsModel(info, new DevExpress.Data.Controls.ControlRows()) { ProcessingMode = mode };
			switch(mode.GetCodeName()) {
				case DataProcessingModeCodeName.ServerMode: return new ServerModeSettingsModel(info) { ProcessingMode = mode };
				case DataProcessingModeCodeName.InstantFeedback: return new InstantFeedbackSettingsModel(info) { ProcessingMode = mode };
				case DataProcessingModeCodeName.PLinqServerMode: return new PLinqServerModeSettingsModel(info) { ProcessingMode = mode };
				case DataProcessingModeCodeName.PLinqInstantFeedback: return new PLinqInstantFeedbackSettingsModel(info) { ProcessingMode = mode };
				case DataProcessingModeCodeName.XPServerMode: return new XPOServerModeSettingsModel(info) { ProcessingMode = mode };
				case DataProcessingModeCodeName.XPInstantFeedback: return new XPOInstantFeedbackSettingsModel(info) { ProcessingMode = mode };
				case DataProcessingModeCodeName.XPCollection: return new XPCollectionSourceSettingsModel(info) { ProcessingMode = mode };
			}
			// The binding, in-memory and XMLtoDataSet modes all fall through to this model.
			return new DirectBindingSettingsModel(info, mode);
		}
		public override string ToString() {
			return Name;
		}
	}

}
