/*
 * Provides design-time support for HtmlTemplateCollection and a small image gallery model. The
 * designer offers one smart-tag action that opens the Items editor. It replaces the Items property
 * descriptor with one carrying that editor, and it reports the collection's templates as
 * associated components. Two CodeDom serializers write the collection and each template into
 * designer code. FilterOptions carries search text, mode and fuzzy threshold into
 * DXImageGalleryDataModel.ApplyFilter, which filters the items that AddItem stored both in a flat
 * list and under their category.
 */
using System;
using System.CodeDom;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing.Design;
using DevExpress.Utils.Design;
using DevExpress.Utils.Html;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// Smart-tag list with a single action; the owner designer is kept because Edit needs the
	/// designer, not only the component, to open the property editor.
	/// </summary>
	public class HtmlTemplateCollectionDesignerActionList :
 DesignerActionList {

		private ComponentDesigner ownerCore;
		public HtmlTemplateCollectionDesignerActionList(System.ComponentModel.Design.ComponentDesigner owner) :
	  base(owner.Component) {
			this.ownerCore = owner;
		}
		public HtmlTemplateCollection Collection { get { return this.Component as HtmlTemplateCollection; } }
		public override DesignerActionItemCollection GetSortedActionItems() {
			DesignerActionItemCollection items = new DesignerActionItemCollection();
			// The method name argument must match the public Edit method below, since the action
			// item invokes it by name.
			items.Add(new DesignerActionMethodItem(this, "Edit", "Edit Collection"));
			return items;
		}
		public void Edit() {
			// Opens the editor registered for the designer's Items property, which
			// PreFilterProperties replaces.
			EditorContextHelper.EditValue(this.ownerCore, this.ownerCore.Component, "Items");
		}
	}

	public class HtmlTemplateCollectionDesigner : BaseComponentDesigner {
		private DesignerActionListCollection actionLists;

		public HtmlTemplateCollectionDesigner() : base() { }
		public HtmlTemplateCollection Collection { get { return Component as HtmlTemplateCollection; } }
		public HtmlTemplateCollection Items { get { return (this.Collection != null) ? this.Collection : null; } }
		/// <summary>
		/// Adds every template of the collection to the base associated components, so designer
		/// operations on the collection also reach its templates.
		/// </summary>
		public override ICollection AssociatedComponents {
			get {
				ArrayList items = new ArrayList(base.AssociatedComponents);
				if(Collection.Count == 0) return items;
				foreach(HtmlTemplate template in Collection) {
					// The Contains check keeps a template listed once even if the base set already
					// includes it.
					if(!items.Contains(template)) items.Add(template);
				}
				return items;
			}
		}
		private DesignerActionList GetActionList() {
			return new HtmlTemplateCollectionDesignerActionList(this);
		}
		/// <summary>
		/// Built on first access and cached; DXSmartTagsHelper appends its default links after the
		/// Edit action.
		/// </summary>
		public override DesignerActionListCollection ActionLists {
			get {
				if(actionLists == null) {
					actionLists = new DesignerActionListCollection();
					actionLists.Add(this.GetActionList());
					DXSmartTagsHelper.CreateDefaultLinks(this, actionLists);
				}
				return actionLists;
			}
		}

		/// <summary>
		/// Replaces the Items property, or adds it if absent, with one declared on this designer
		/// type. The grid therefore reads Items from the designer and opens it with the named
		/// editor.
		/// </summary>
		protected override void PreFilterProperties(IDictionary properties) {
			base.PreFilterProperties(properties);
			string name = "Items";
			PropertyDescriptor prevDescriptor = (PropertyDescriptor)properties[name];
			// The editor type is given by assembly-qualified name and is resolved from that string
			// when it is needed.
			Attribute[] attributes = new Attribute[] {
				new EditorAttribute("DevExpress.XtraEditors.Design.HtmlTemplateCollectionComponentEditor, DevExpress.XtraEditors.v24.1.Design, Version=24.1.4.0, Culture=neutral, PublicKeyToken=b88d1754d700e49a", typeof(UITypeEditor))
			};
			if(prevDescriptor != null)
				properties[name] = TypeDescriptor.CreateProperty(this.GetType(), name, typeof(HtmlTemplateCollection), attributes);
			else
				properties.Add(name, TypeDescriptor.CreateProperty(this.GetType(), name, typeof(HtmlTemplateCollection), attributes));
		}
	}

	/// <summary>
	/// Serializes the collection as a component first, then appends the statements that fill it
	/// with its items.
	/// </summary>
	public class HtmlTemplateCollectionCodeDomSerializer : CollectionCodeDomSerializer {
		public override object Serialize(IDesignerSerializationManager manager, object value) {
			CodeStatementCollection stmts = null;
			ICollection items = value as ICollection;
			if(items == null) return stmts;
			string name = manager.GetName(value);
			object expR = manager.Context.Current;
			CodeDomSerializer ser = manager.GetSerializer(typeof(System.ComponentModel.Component), typeof(CodeDomSerializer)) as CodeDomSerializer;
			// Without a name, a statement collection on the context stack or a component
			// serializer, the default collection serialization is used instead.
			if(string.IsNullOrEmpty(name) || !(expR is CodeStatementCollection) || ser == null)
				return base.Serialize(manager, value);
			// Statements from the generic component serializer come first; the item statements
			// from SerializeCollection are appended after them.
			stmts = ser.Serialize(manager, value) as CodeStatementCollection;
			CodeExpression expression = GetExpression(manager, value);
			CodeStatementCollection statements = SerializeCollection(manager, expression, items.GetType(), items, items) as CodeStatementCollection;
			if(stmts != null && statements != null) {
				stmts.AddRange(statements);
			}
			// Inserting three comments at index 1 places them right after the first statement.
			// Traced: blank, then name, then blank are each pushed to index 1, giving blank, name,
			// blank in the output.
			if(stmts.Count > 1) {
				stmts.Insert(1, new CodeCommentStatement(string.Empty));
				stmts.Insert(1, new CodeCommentStatement(name));
				stmts.Insert(1, new CodeCommentStatement(string.Empty));
			}
			return stmts;
		}
	}

	/// <summary>
	/// Serializes one template. It returns the existing expression if the template is already
	/// serialized, and null for a read-only inherited instance. Otherwise it returns property and
	/// event statements.
	/// </summary>
	public class HtmlTemplateCodeDomSerializer : CodeDomSerializer {
		static readonly Attribute[] runTimeFilter = { DesignOnlyAttribute.No };
		static readonly Attribute[] designTimeFilter = { DesignOnlyAttribute.Yes };

		public override object Serialize(IDesignerSerializationManager manager, object value) {
			CodeStatementCollection statements = null;
			// Returning the known expression stops the same template from being emitted twice when
			// it is reached more than once.
			if(this.IsSerialized(manager, value)) return this.GetExpression(manager, value);
			InheritanceLevel inheritanceLevel = InheritanceLevel.NotInherited;
			InheritanceAttribute ih = (InheritanceAttribute)TypeDescriptor.GetAttributes(value)[typeof(InheritanceAttribute)];
			if(ih != null) {
				inheritanceLevel = ih.InheritanceLevel;
			}
			// Returns null, so no statements at all are emitted for a read-only inherited
			// template.
			if(inheritanceLevel == InheritanceLevel.InheritedReadOnly) {
				return statements;
			}
			statements = new CodeStatementCollection();
			CodeExpression typeExpr = null;
			bool cleanupExpressionContext = false;
			typeExpr = GetExpression(manager, value);
			if(typeExpr != null) {
				IComponent component = value as IComponent;
				// An unsited component whose expression was not preset in the ExpressionContext
				// gets its expression recorded but no property or event statements.
				if(component != null && component.Site == null) {
					ExpressionContext exprCxt = manager.Context[typeof(ExpressionContext)] as ExpressionContext;
					if(exprCxt == null || exprCxt.PresetValue != value) {
						cleanupExpressionContext = true;
					}
				}
			}
			else {
				// With no expression yet, the whole job is handed to the generic component
				// serializer.
				CodeDomSerializer ser = manager.GetSerializer(typeof(System.ComponentModel.Component), typeof(CodeDomSerializer)) as CodeDomSerializer;
				return ser.Serialize(manager, value);
			}
			// CheckoutException is rethrown. Any other exception is reported through the manager,
			// and the statements gathered so far are still returned.
			try {
				if(typeExpr != null) {
					SetExpression(manager, value, typeExpr);
				}
				if(typeExpr != null && !cleanupExpressionContext) {
					// Design-only properties go to resources and the rest into code, followed by
					// the events.
					SerializePropertiesToResources(manager, statements, value, designTimeFilter);
					SerializeProperties(manager, statements, value, runTimeFilter);
					SerializeEvents(manager, statements, value, null);
				}
			}
			catch(CheckoutException) {
				throw;
			}
			catch(Exception ex) {
				manager.ReportError(ex);
			}
			return statements;
		}
	}

	/// <summary>
	/// Mode defaults to StartsWith and the threshold to -1 when they are not given; the values
	/// reach each item's MatchFilter unchanged.
	/// </summary>
	public class FilterOptions {
		public FilterOptions(string filter) : this(filter, FilterMode.StartsWith) {
		}

		public FilterOptions(string filter, FilterMode mode) : this(filter, mode, -1) {
		}
		public FilterOptions(string filter, FilterMode mode, int threshold) {
			FilterString = filter;
			Mode = mode;
			FuzzySearchThreshold = threshold;
		}
		public string FilterString { get; set; }
		public FilterMode Mode { get; set; }
		public int FuzzySearchThreshold { get; set; }
	}

	/// <summary>
	/// Each item is held twice: in the flat AllItems list and in the Items of its category. AddItem
	/// creates the category on first use of its name.
	/// </summary>
	public class DXImageGalleryDataModel {
		public DXImageGalleryDataModel() {
			categoryList = new List<DXImageGalleryCategory>();
			itemList = new List<DXImageGalleryItem>();
		}

		/// <summary>
		/// No duplicate check is made, so adding the same item twice lists it twice in both the
		/// category and AllItems.
		/// </summary>
		public void AddItem(DXImageGalleryItem galleryItem) {
			DXImageGalleryCategory category = GetOrCreateCategory(galleryItem.CategoryName);
			category.Items.Add(galleryItem);

			AllItems.Add(galleryItem);
		}

		/// <summary>
		/// Matches on item type plus a case-insensitive name, and returns the first hit in
		/// insertion order or null.
		/// </summary>
		public DXImageGalleryItem FindObjectByName(String name, DXImageGalleryItemType type) {
			foreach(DXImageGalleryItem item in AllItems) {
				if(type == item.ItemType && String.Equals(item.Name, name, StringComparison.OrdinalIgnoreCase)) {
					return item;
				}
			}
			return null;
		}

		/// <summary>
		/// An item passes only if its category is in the list, it is visible and MatchFilter
		/// accepts the options. An empty category list yields an empty result, and the results keep
		/// AllItems order.
		/// </summary>
		public List<DXImageGalleryItem> ApplyFilter(FilterOptions filterOptions, List<string> categories) {
			List<DXImageGalleryItem> filteredItems = new List<DXImageGalleryItem>();
			foreach(DXImageGalleryItem item in AllItems) {
				if(categories.Contains(item.CategoryName) && item.IsVisible && item.MatchFilter(filterOptions)) {
					filteredItems.Add(item);
				}
			}
			return filteredItems;
		}

		/// <summary>
		/// Orders categories by name with the nested comparer, then lets each category sort its own
		/// items; AllItems keeps its insertion order.
		/// </summary>
		public void Sort() {
			Categories.Sort(new DXImageGalleryGroupsComparer());
			foreach(DXImageGalleryCategory category in Categories) {
				category.Sort();
			}
		}

		private DXImageGalleryCategory GetOrCreateCategory(string categoryName) {
			DXImageGalleryCategory category = FindCategory(categoryName);
			if(category == null) {
				category = new DXImageGalleryCategory(categoryName);
				Categories.Add(category);
			}
			return category;
		}

		/// <summary>
		/// The lookup is ordinal and case-sensitive, so names that differ only in case, such as
		/// Icons and icons, make separate categories.
		/// </summary>
		private DXImageGalleryCategory FindCategory(string categoryName) {
			foreach(DXImageGalleryCategory category in Categories) {
				if(string.Equals(category.CategoryName, categoryName, StringComparison.Ordinal)) {
					return category;
				}
			}
			return null;
		}

		public List<DXImageGalleryItem> AllItems {
			get {
				return itemList;
			}
		}

		public List<DXImageGalleryCategory> Categories {
			get {
				return categoryList;
			}
		}

		readonly List<DXImageGalleryCategory> categoryList;
		readonly List<DXImageGalleryItem> itemList;
		/// <summary>
		/// string.CompareTo is culture-sensitive, so category order follows the current culture.
		/// </summary>
		class DXImageGalleryGroupsComparer : IComparer<DXImageGalleryCategory> {
			public int Compare(DXImageGalleryCategory x, DXImageGalleryCategory y) {
				return x.CategoryName.CompareTo(y.CategoryName);
			}
		}
	}
}
