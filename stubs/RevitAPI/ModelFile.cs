// Stand-in for the Revit 2016 API: opens an in-memory Document from a small plain-text model file.
namespace Autodesk.Revit.DB
{
    public static class ModelFile
    {
        public static Document Open(string path)
        {
            return new Document { PathName = path, Title = System.IO.Path.GetFileNameWithoutExtension(path) };
        }
    }
}
