// Stand-in for the Revit 2016 API (Autodesk.Revit.UI.Selection): Revit is a host program that can't be had here.
using System.Collections.Generic;
using Autodesk.Revit.DB;

namespace Autodesk.Revit.UI.Selection
{
    /// <summary>The elements selected in the document (a model file's "select" line).</summary>
    public class Selection
    {
        readonly Document document;
        internal Selection(Document document) { this.document = document; }
        public ICollection<ElementId> GetElementIds() => new List<ElementId>(document.SelectedIds);
    }
}
