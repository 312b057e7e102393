// Stand-in for the Revit 2016 API (Autodesk.Revit.DB filtered collectors): Revit is a host program that can't be had here.
// A collector runs its filters over the in-memory document's elements when asked for them.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Autodesk.Revit.DB
{
    public abstract class ElementFilter
    {
        public abstract bool PassesFilter(Element element);
    }

    public class ElementCategoryFilter : ElementFilter
    {
        readonly ElementId categoryId;
        public ElementCategoryFilter(ElementId categoryId) { this.categoryId = categoryId; }
        public ElementCategoryFilter(BuiltInCategory category) { categoryId = new ElementId(category); }
        public override bool PassesFilter(Element element) => element.Category != null && element.Category.Id == categoryId;
    }

    /// <summary>Passes elements of the class or of a class derived from it.</summary>
    public class ElementClassFilter : ElementFilter
    {
        readonly Type type;
        public ElementClassFilter(Type type) { this.type = type; }
        public override bool PassesFilter(Element element) => type.IsInstanceOfType(element);
    }

    public class LogicalAndFilter : ElementFilter
    {
        readonly ElementFilter first, second;
        public LogicalAndFilter(ElementFilter filter1, ElementFilter filter2) { first = filter1; second = filter2; }
        public override bool PassesFilter(Element element) => first.PassesFilter(element) && second.PassesFilter(element);
    }

    public class FilteredElementCollector
    {
        IEnumerable<Element> elements;

        /// <summary>Every element of the document.</summary>
        public FilteredElementCollector(Document document) { elements = document.AllElements; }

        /// <summary>The elements visible in the view: the model elements shown there and the tags placed in it.</summary>
        public FilteredElementCollector(Document document, ElementId viewId)
        {
            if (!(document.GetElement(viewId) is View view)) throw new ArgumentException("viewId is not a view.");
            elements = document.AllElements.Where(e => document.IsVisibleIn(e, view));
        }

        public FilteredElementCollector WherePasses(ElementFilter filter) => Where(filter.PassesFilter);
        public FilteredElementCollector OfClass(Type type) => WherePasses(new ElementClassFilter(type));
        public FilteredElementCollector WhereElementIsNotElementType() => Where(e => !(e is ElementType));
        public IList<Element> ToElements() => elements.ToList();

        FilteredElementCollector Where(Func<Element, bool> test)
        {
            elements = elements.Where(test);
            return this;
        }
    }
}
