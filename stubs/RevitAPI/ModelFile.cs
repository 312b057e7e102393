// Stand-in for the Revit 2016 API: opens an in-memory Document from a small plain-text model file (Revit's own
// project files can't be had here), and writes a document's tags for the host example.
//
// Model file: one item a line, its fields separated by "|"; blank lines and lines starting with "#" are skipped.
//   units <ft|in|mm|cm|dm|m>                     length display units; every length in the file is in them (default ft)
//   category <name> [| <tag category>]           a category and the category of the tags of its elements
//   tagtype <tag category> | <family> | <type>    a loaded tag type ("[family]type" in the Element Tagger)
//   view <name> | <scale> | <ViewType> [| template]
//   element <id> | <category> | <name> | point <x y z> [| rotation <degrees>] [| size <x y z>] [| option...]
//   element <id> | <category> | <name> | line <x y z> <x y z> [| size <width height>] [| option...]
//       a point element is a family instance, its box (size) centred on the point and turned with it;
//       options: views <view>; <view>...  the views showing it (default: every view that is not a template)
//                <name> = <text>   <name>:length = <length>   <name>:number = <n>   <name>:integer = <n>   parameters
//   tag <element id> | <view> | <tag family> | <tag type> | <x y z> [| leader]
//   active <view>                                  the active view (default: the first view)
//   select <element id> <element id>...            the selection
// Element ids are the file's own numbers; other elements are numbered from 100000.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace Autodesk.Revit.DB
{
    public static class ModelFile
    {
        static readonly Dictionary<string, DisplayUnitType> UnitNames = new Dictionary<string, DisplayUnitType>
        {
            ["ft"] = DisplayUnitType.DUT_DECIMAL_FEET, ["in"] = DisplayUnitType.DUT_DECIMAL_INCHES,
            ["mm"] = DisplayUnitType.DUT_MILLIMETERS, ["cm"] = DisplayUnitType.DUT_CENTIMETERS,
            ["dm"] = DisplayUnitType.DUT_DECIMETERS, ["m"] = DisplayUnitType.DUT_METERS,
        };

        public static Document Open(string path)
        {
            var document = new Document { PathName = path, Title = Path.GetFileNameWithoutExtension(path) };
            string[] lines = File.ReadAllLines(path);
            for (int i = 0; i < lines.Length; i++)
            {
                string line = lines[i].Trim();
                if (line == "" || line.StartsWith("#")) continue;
                try { Read(document, line); }
                catch (Exception e) { throw new FormatException(path + " line " + (i + 1) + ": " + e.Message, e); }
            }
            if (document.ActiveView == null) document.ActiveView = document.AllElements.OfType<View>().FirstOrDefault();
            return document;
        }

        static void Read(Document document, string line)
        {
            int space = (line + " ").IndexOf(' ');
            string keyword = line.Substring(0, space);
            string[] f = line.Substring(space).Split('|').Select(s => s.Trim()).ToArray();
            switch (keyword)
            {
                case "units":
                    document.GetUnits().LengthUnits = UnitNames[f[0]];
                    break;
                case "category":
                    document.AddCategory(f[0], f.Length > 1 ? f[1] : null);
                    break;
                case "tagtype":
                    Category tagCategory = document.AddCategory(f[0], null);
                    tagCategory.IsTagCategory = true;
                    var family = document.AllElements.OfType<Family>().FirstOrDefault(x => x.Name == f[1]);
                    if (family == null) document.AddElement(family = new Family { Name = f[1] });
                    document.AddElement(new FamilySymbol { Category = tagCategory, Family = family, FamilyName = f[1], Name = f[2] });
                    break;
                case "view":
                    document.AddElement(new View
                    {
                        Name = f[0], Scale = int.Parse(f[1]), ViewType = (ViewType)Enum.Parse(typeof(ViewType), f[2]),
                        IsTemplate = f.Length > 3 && f[3] == "template", Category = document.AddCategory("Views", null),
                    });
                    break;
                case "element":
                    document.AddElement(ReadElement(document, f));
                    break;
                case "tag":
                    Element tagged = ElementOf(document, f[0]);
                    FamilySymbol type = document.AllElements.OfType<FamilySymbol>().First(t => t.FamilyName == f[2] && t.Name == f[3]);
                    document.AddElement(new IndependentTag
                    {
                        Category = type.Category, TypeId = type.Id, OwnerViewId = ViewOf(document, f[1]).Id, TaggedLocalElementId = tagged.Id,
                        TagHeadPosition = Point(document, f[4].Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries), 0),
                        HasLeader = f.Length > 5 && f[5] == "leader", LeaderEndCondition = LeaderEndCondition.Attached,
                    });
                    break;
                case "active":
                    document.ActiveView = ViewOf(document, f[0]);
                    break;
                case "select":
                    document.SelectedIds.AddRange(f[0].Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries).Select(id => ElementOf(document, id).Id));
                    break;
                default:
                    throw new FormatException("unknown item \"" + keyword + "\"");
            }
        }

        static Element ReadElement(Document document, string[] f)
        {
            Element element = null;
            var parameters = new List<Parameter>();
            List<ElementId> views = null;
            double rotation = 0;
            double[] size = { 0, 0, 0 };
            foreach (string option in f.Skip(3))
            {
                string[] w = option.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                if (option.Contains("="))
                    parameters.Add(ReadParameter(document, option));
                else if (w[0] == "point")
                    element = new FamilyInstance { Location = new LocationPoint { Point = Point(document, w, 1) } };
                else if (w[0] == "line")
                    element = new Element { Location = new LocationCurve { Curve = Line.CreateBound(Point(document, w, 1), Point(document, w, 4)) } };
                else if (w[0] == "rotation")
                    rotation = Number(w[1]) * Math.PI / 180;
                else if (w[0] == "size")
                    size = w.Skip(1).Select(s => Length(document, s)).ToArray();
                else if (w[0] == "views")
                    views = option.Substring(5).Split(';').Select(name => ViewOf(document, name.Trim()).Id).ToList();
                else
                    throw new FormatException("unknown element option \"" + option + "\"");
            }
            if (element == null) throw new FormatException("an element needs a point or a line");
            if (element.Location is LocationPoint point) point.Rotation = rotation;
            else size = new[] { 0, size[0], size[1] };         // a line element's box runs along the line
            element.Id = new ElementId(int.Parse(f[0]));
            element.Category = document.AddCategory(f[1], null);
            element.Name = f[2];
            element.SizeX = size[0]; element.SizeY = size[1]; element.SizeZ = size[2];
            element.VisibleIn = views;
            foreach (Parameter p in parameters) p.Element = element;
            element.ParameterList = parameters;
            return element;
        }

        static Parameter ReadParameter(Document document, string option)
        {
            string name = option.Substring(0, option.IndexOf('=')).Trim(), value = option.Substring(option.IndexOf('=') + 1).Trim();
            string kind = name.Contains(":") ? name.Substring(name.IndexOf(':') + 1) : "text";
            var parameter = new Parameter { Definition = new Definition { Name = name.Split(':')[0] } };
            switch (kind)
            {
                case "text": parameter.StorageType = StorageType.String; parameter.Value = value; break;
                case "integer": parameter.StorageType = StorageType.Integer; parameter.Value = int.Parse(value); break;
                case "number": parameter.StorageType = StorageType.Double; parameter.Value = Number(value); parameter.Definition.UnitType = UnitType.UT_Number; break;
                case "length": parameter.StorageType = StorageType.Double; parameter.Value = Length(document, value); parameter.Definition.UnitType = UnitType.UT_Length; break;
                default: throw new FormatException("unknown parameter kind \"" + kind + "\"");
            }
            return parameter;
        }

        static double Number(string text) => double.Parse(text, CultureInfo.InvariantCulture);

        static double Length(Document document, string text) =>
            UnitUtils.ConvertToInternalUnits(Number(text), document.GetUnits().LengthUnits);

        static XYZ Point(Document document, string[] words, int first) =>
            new XYZ(Length(document, words[first]), Length(document, words[first + 1]), Length(document, words[first + 2]));

        static View ViewOf(Document document, string name) =>
            document.AllElements.OfType<View>().FirstOrDefault(v => v.Name == name) ?? throw new FormatException("no view \"" + name + "\"");

        static Element ElementOf(Document document, string id) =>
            document.GetElement(new ElementId(int.Parse(id))) ?? throw new FormatException("no element " + id);

        /// <summary>Writes the document's tags: the tagged element, the tag type, the view, the head point (in the
        /// document's length units) and the leader.</summary>
        public static void WriteTags(Document document, TextWriter output)
        {
            DisplayUnitType units = document.GetUnits().LengthUnits;
            string unitName = UnitNames.First(u => u.Value == units).Key;
            List<IndependentTag> tags = document.AllElements.OfType<IndependentTag>().ToList();
            output.WriteLine("Tags: " + tags.Count);
            foreach (IndependentTag tag in tags)
            {
                Element tagged = document.GetElement(tag.TaggedLocalElementId);
                var type = (FamilySymbol)document.GetElement(tag.GetTypeId());
                Func<double, string> show = v => Math.Round(UnitUtils.ConvertFromInternalUnits(v, units), 4).ToString(CultureInfo.InvariantCulture);
                XYZ p = tag.TagHeadPosition;
                output.WriteLine("  " + tagged.Id + " " + tagged.Category.Name + " \"" + tagged.Name + "\""
                    + " | [" + type.FamilyName + "]" + type.Name
                    + " | " + document.GetElement(tag.OwnerViewId).Name
                    + " | (" + show(p.X) + ", " + show(p.Y) + ", " + show(p.Z) + ") " + unitName
                    + " | " + (tag.HasLeader ? "leader, " + tag.LeaderEndCondition.ToString().ToLower() + " end" : "no leader"));
            }
        }
    }
}
