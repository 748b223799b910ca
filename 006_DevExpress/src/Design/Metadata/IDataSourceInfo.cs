using System;
using System.Collections.Generic;

namespace DevExpress.Design.Metadata {
	/// <summary>
	/// A data source as the data-source wizard sees it: its type and the elements (tables, collections, roots) whose
	/// fields a control can bind to.
	/// </summary>
	public interface IDataSourceInfo {
		string Name { get; }
		Type SourceType { get; }
		IEnumerable<IDataSourceElementInfo> Elements { get; }
	}
	public interface IDataSourceElementInfo {
		string Name { get; }
		IEnumerable<string> Fields { get; }
	}
}
