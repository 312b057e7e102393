// Stand-in for the Revit 2016 API (Autodesk.Revit.DB): Revit is a host program that can't be had here.
// An in-memory document; ModelFile opens one from a small plain-text model file.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Autodesk.Revit.DB
{
    public class Document
    {
        public Document() { Application = new ApplicationServices.Application(this); }
        public ApplicationServices.Application Application { get; }
        public string Title { get; set; } = "Project1";
        public string PathName { get; set; } = "";
    }

    public class ElementSet : IEnumerable
    {
        readonly List<object> items = new List<object>();
        public int Size => items.Count;
        public bool IsEmpty => items.Count == 0;
        public void Insert(object element) { items.Add(element); }
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }
}

namespace Autodesk.Revit.ApplicationServices
{
    public class Application
    {
        public Application(DB.Document document) { }
        public string VersionNumber => "2016";
    }
}
