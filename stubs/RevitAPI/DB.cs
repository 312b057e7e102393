// Stand-in for the Revit 2016 API (Autodesk.Revit.DB): Revit is a host program that can't be had here.
// ElementSet here; the in-memory document is in Document.cs (ModelFile opens one from a model file).
using System;
using System.Collections;
using System.Collections.Generic;

namespace Autodesk.Revit.DB
{
    public class ElementSet : IEnumerable
    {
        readonly List<object> items = new List<object>();
        public int Size => items.Count;
        public bool IsEmpty => items.Count == 0;
        public void Insert(object element) { items.Add(element); }
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }
}
