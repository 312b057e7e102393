// Stand-in for the Revit 2016 API (Autodesk.Revit.DB document, transactions, categories; Autodesk.Revit.Creation;
// Autodesk.Revit.ApplicationServices.Application): Revit is a host program that can't be had here.
// An in-memory document: categories, elements (types, views, model elements, tags), the active view and the selection.
// ModelFile opens one from a small plain-text model file.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Autodesk.Revit.DB
{
    public class Document
    {
        readonly List<Element> elements = new List<Element>();
        readonly Dictionary<ElementId, Element> byId = new Dictionary<ElementId, Element>();
        readonly Units units = new Units();
        internal int NextId = 100000;                        // ids of elements a model file doesn't number
        internal List<ElementId> SelectedIds = new List<ElementId>();

        public Document()
        {
            Application = new ApplicationServices.Application(this);
            Create = new Creation.Document(this);
            AddCategory("Views", null);
        }

        public ApplicationServices.Application Application { get; }
        public Creation.Document Create { get; }
        public Settings Settings { get; } = new Settings();
        public string Title { get; set; } = "Project1";
        public string PathName { get; set; } = "";
        public View ActiveView { get; internal set; }
        public bool IsModifiable { get; internal set; }

        public Units GetUnits() => units;

        public Element GetElement(ElementId id) => id != null && byId.TryGetValue(id, out Element element) ? element : null;

        /// <summary>Deletes the element and the tags that tag it; returns the ids deleted.</summary>
        public ICollection<ElementId> Delete(ElementId elementId) => Delete(new List<ElementId> { elementId });

        public ICollection<ElementId> Delete(ICollection<ElementId> elementIds)
        {
            CheckModifiable();
            var deleted = new List<ElementId>();
            foreach (ElementId id in elementIds)
            {
                if (!byId.ContainsKey(id)) throw new ArgumentException("The element " + id + " is not in the document.");
                deleted.Add(id);
            }
            deleted.AddRange(elements.OfType<IndependentTag>().Where(t => deleted.Contains(t.TaggedLocalElementId)).Select(t => t.Id).ToList());
            foreach (ElementId id in deleted.Distinct().ToList())
            {
                elements.Remove(byId[id]);
                byId.Remove(id);
            }
            return deleted.Distinct().ToList();
        }

        internal IEnumerable<Element> AllElements => elements;

        internal void AddElement(Element element)
        {
            if (element.Id == null) element.Id = new ElementId(NextId++);
            if (byId.ContainsKey(element.Id)) throw new ArgumentException("Two elements have the id " + element.Id + ".");
            element.Document = this;
            elements.Add(element);
            byId.Add(element.Id, element);
        }

        /// <summary>The category of that name, made (with its tag category, if given) when it is new.</summary>
        internal Category AddCategory(string name, string tagCategoryName)
        {
            Category category = Settings.Categories.get_Item(name);
            if (category == null)
            {
                int id = Enum.TryParse("OST_" + name.Replace(" ", "").Replace("-", ""), out BuiltInCategory builtIn) ? (int)builtIn : -3000000 - Settings.Categories.Size;
                category = new Category(name, new ElementId(id));
                Settings.Categories.Add(category);
            }
            if (tagCategoryName != null)
            {
                category.TagCategory = AddCategory(tagCategoryName, null);
                category.TagCategory.IsTagCategory = true;
            }
            return category;
        }

        /// <summary>A view shows the tags placed in it and the model elements (those with a location) it shows.</summary>
        internal bool IsVisibleIn(Element element, View view)
        {
            if (element.OwnerViewId != ElementId.InvalidElementId) return element.OwnerViewId == view.Id;
            if (element.Location == null) return false;
            return element.VisibleIn == null ? !view.IsTemplate : element.VisibleIn.Contains(view.Id);
        }

        internal void CheckModifiable()
        {
            if (!IsModifiable) throw new InvalidOperationException("Attempt to modify the model outside of transaction.");
        }
    }

    public class Settings
    {
        public Categories Categories { get; } = new Categories();
    }

    public class CategoryNameMap : IEnumerable
    {
        readonly List<Category> items = new List<Category>();
        public int Size => items.Count;
        public Category get_Item(string name) => items.FirstOrDefault(c => c.Name == name);
        internal void Add(Category category) { items.Add(category); }
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class Categories : CategoryNameMap { }

    /// <summary>The built-in categories the suite names (the values are the stand-in's own). A model file's
    /// category takes the built-in id when its name, without spaces and hyphens, is the member's name after OST_.</summary>
    public enum BuiltInCategory
    {
        OST_Views = -2000279,
        OST_LightingFixtures = -2001120,
        OST_LightingFixtureTags = -2005010,
        OST_ElectricalFixtures = -2001060,
        OST_ElectricalFixtureTags = -2005011,
        OST_MultiCategoryTags = -2008105,
    }

    public class Category
    {
        internal Category(string name, ElementId id) { Name = name; Id = id; }
        internal Category TagCategory;                 // the category of the tags that tag this category's elements
        public string Name { get; }
        public ElementId Id { get; }
        public bool IsTagCategory { get; internal set; }
        public CategoryNameMap SubCategories { get; } = new CategoryNameMap();
    }

    public enum TransactionStatus { Uninitialized, Started, RolledBack, Committed }

    /// <summary>Changes to a document go inside a started transaction; Commit ends it.</summary>
    public class Transaction
    {
        readonly Document document;
        public Transaction(Document document, string name) { this.document = document; }

        public TransactionStatus Start()
        {
            if (document.IsModifiable) throw new InvalidOperationException("A transaction is already started.");
            document.IsModifiable = true;
            return TransactionStatus.Started;
        }

        public TransactionStatus Commit()
        {
            document.IsModifiable = false;
            return TransactionStatus.Committed;
        }
    }

    public class DocumentSet : IEnumerable
    {
        readonly List<Document> items = new List<Document>();
        internal DocumentSet(Document document) { items.Add(document); }
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public enum LanguageType { Unknown = -1, English_USA = 0 }
}

namespace Autodesk.Revit.ApplicationServices
{
    using Autodesk.Revit.DB;

    public class Application
    {
        public Application(Document document)
        {
            Documents = new DocumentSet(document);
            Create = new Creation.Application();
        }
        public string VersionNumber => "2016";
        public LanguageType Language => LanguageType.English_USA;
        public DocumentSet Documents { get; }
        public Creation.Application Create { get; }
    }
}

namespace Autodesk.Revit.Creation
{
    using System.Linq;
    using Autodesk.Revit.DB;

    public class Application
    {
        public Options NewGeometryOptions() => new Options();
    }

    public class Document
    {
        readonly DB.Document document;
        internal Document(DB.Document document) { this.document = document; }

        /// <summary>Tags the element by its category (or, with TM_ADDBY_MULTICATEGORY, by the Multi-Category Tags
        /// category) in the view, with the head at the point: the tag takes the first loaded type of that tag
        /// category, and there must be one.</summary>
        public IndependentTag NewTag(View dbView, Element elemToTag, bool addLeader, TagMode tagMode, TagOrientation tagOrientation, XYZ pnt)
        {
            document.CheckModifiable();
            Category tagCategory = tagMode == TagMode.TM_ADDBY_MULTICATEGORY
                ? document.Settings.Categories.Cast<Category>().FirstOrDefault(c => c.Id == new ElementId(BuiltInCategory.OST_MultiCategoryTags))
                : elemToTag.Category?.TagCategory;
            FamilySymbol type = document.AllElements.OfType<FamilySymbol>().FirstOrDefault(t => tagCategory != null && t.Category == tagCategory);
            if (type == null) throw new InvalidOperationException("There is no loaded tag type for the category of element " + elemToTag.Id + ".");
            var tag = new IndependentTag
            {
                Category = tagCategory, TypeId = type.Id, OwnerViewId = dbView.Id, TaggedLocalElementId = elemToTag.Id,
                TagHeadPosition = pnt, HasLeader = addLeader,
            };
            document.AddElement(tag);
            return tag;
        }
    }
}
