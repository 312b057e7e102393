// Stand-in for the Revit 2016 API (Autodesk.Revit.DB elements): Revit is a host program that can't be had here.
// Elements live in an in-memory Document; ModelFile builds them from a model file, Document.Create.NewTag adds tags.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace Autodesk.Revit.DB
{
    public class ElementId
    {
        public ElementId(int id) { IntegerValue = id; }
        public ElementId(BuiltInCategory id) { IntegerValue = (int)id; }
        public int IntegerValue { get; }
        public static ElementId InvalidElementId => new ElementId(-1);
        public override bool Equals(object obj) => obj is ElementId other && other.IntegerValue == IntegerValue;
        public override int GetHashCode() => IntegerValue;
        public override string ToString() => IntegerValue.ToString();
        public static bool operator ==(ElementId a, ElementId b) => ReferenceEquals(a, null) ? ReferenceEquals(b, null) : a.Equals(b);
        public static bool operator !=(ElementId a, ElementId b) => !(a == b);
    }

    public class Element
    {
        internal ElementId TypeId = ElementId.InvalidElementId;
        internal List<ElementId> VisibleIn;          // views showing the element; null: every view that is not a template
        internal double SizeX, SizeY, SizeZ;         // box of the element (feet): along its hand direction / line, across, up
        internal List<Parameter> ParameterList = new List<Parameter>();

        public Document Document { get; internal set; }
        public ElementId Id { get; internal set; }
        public virtual string Name { get; set; } = "";
        public Category Category { get; internal set; }
        public Location Location { get; internal set; }
        public ElementId OwnerViewId { get; internal set; } = ElementId.InvalidElementId;

        public ElementId GetTypeId() => TypeId;

        public Parameter LookupParameter(string name) => ParameterList.FirstOrDefault(p => p.Definition.Name == name);

        /// <summary>A type fits when it is an element type of this element's category.</summary>
        public bool IsValidType(ElementId typeId) =>
            Document.GetElement(typeId) is ElementType type && type.Category != null && Category != null && type.Category.Id == Category.Id;

        public ElementId ChangeTypeId(ElementId typeId)
        {
            Document.CheckModifiable();
            if (!IsValidType(typeId)) throw new ArgumentException("The type is not valid for this element.");
            TypeId = typeId;
            return Id;
        }

        /// <summary>The solid box of the element's size around its location: centred on the point and turned with
        /// it, or laid along the line; no geometry without a size.</summary>
        public GeometryElement Geometry(Options options)
        {
            if (SizeX == 0 && SizeY == 0 && SizeZ == 0) return null;
            if (Location is LocationPoint point)
            {
                var turn = Transform.CreateRotationAtPoint(XYZ.BasisZ, point.Rotation, XYZ.Zero);
                return GeometryElement.Box(point.Point, turn.BasisX, turn.BasisY, XYZ.BasisZ, SizeX, SizeY, SizeZ);
            }
            if (Location is LocationCurve curve && curve.Curve.IsBound)
            {
                XYZ start = curve.Curve.GetEndPoint(0), end = curve.Curve.GetEndPoint(1);
                XYZ along = (end - start).Normalize();
                XYZ across = Math.Abs(along.Z) > 0.9999 ? XYZ.BasisX : XYZ.BasisZ.CrossProduct(along).Normalize();
                XYZ up = along.CrossProduct(across);
                return GeometryElement.Box((start + end) * 0.5, along, across, up, (end - start).GetLength(), SizeY, SizeZ);
            }
            return null;
        }

        /// <summary>The element's box in the model (the same in every view).</summary>
        public BoundingBoxXYZ BoundingBox(View view) => Geometry(new Options())?.GetBoundingBox();
    }

    public class ElementType : Element
    {
        public string FamilyName { get; internal set; } = "";
    }

    public class Family : Element { }

    /// <summary>A type of a loadable family, e.g. a tag type "[Lighting Fixture Tag]Standard".</summary>
    public class FamilySymbol : ElementType
    {
        public Family Family { get; internal set; }
    }

    public class FamilyInstance : Element
    {
        double Rotation => ((LocationPoint)Location).Rotation;
        public XYZ HandOrientation => new XYZ(Math.Cos(Rotation), Math.Sin(Rotation), 0);
        public XYZ FacingOrientation => new XYZ(-Math.Sin(Rotation), Math.Cos(Rotation), 0);
        public bool FacingFlipped => false;
        public bool CanFlipWorkPlane => false;
        public bool IsWorkPlaneFlipped => false;
    }

    public class FabricationPart : Element
    {
        public XYZ Origin { get; internal set; }
    }

    public enum ViewType
    {
        Undefined, FloorPlan, CeilingPlan, Elevation, ThreeD, Schedule, DrawingSheet, ProjectBrowser, Report,
        DraftingView, Legend, SystemBrowser, EngineeringPlan, AreaPlan, Section, Detail, CostReport, LoadsReport,
        PresureLossReport, ColumnSchedule, PanelSchedule, Walkthrough, Rendering, Internal
    }

    public class View : Element
    {
        public int Scale { get; set; } = 96;
        public ViewType ViewType { get; internal set; }
        public bool IsTemplate { get; internal set; }
    }

    public enum TagMode { TM_ADDBY_CATEGORY, TM_ADDBY_MULTICATEGORY, TM_ADDBY_MATERIAL }
    public enum TagOrientation { Horizontal, Vertical }
    public enum LeaderEndCondition { Attached, Free }

    public class IndependentTag : Element
    {
        public ElementId TaggedLocalElementId { get; internal set; }
        public XYZ TagHeadPosition { get; set; }
        public bool HasLeader { get; set; }
        public LeaderEndCondition LeaderEndCondition { get; set; } = LeaderEndCondition.Free;
        public override string Name => Document.GetElement(TypeId)?.Name ?? "";
    }

    public abstract class Location { }

    public class LocationPoint : Location
    {
        public XYZ Point { get; internal set; }
        public double Rotation { get; internal set; }     // radians about Z
    }

    public class LocationCurve : Location
    {
        public Curve Curve { get; internal set; }
    }

    public enum StorageType { None, Integer, Double, String, ElementId }

    public class Definition
    {
        public string Name { get; internal set; }
        public UnitType UnitType { get; internal set; } = UnitType.UT_Undefined;
    }

    /// <summary>An element's parameter; a length is held in feet and shown in the document's length units.</summary>
    public class Parameter
    {
        internal Element Element;
        internal object Value;
        public Definition Definition { get; internal set; }
        public StorageType StorageType { get; internal set; }
        public string AsString() => StorageType == StorageType.String ? (string)Value : null;

        public string AsValueString()
        {
            if (StorageType == StorageType.String || Value == null) return null;
            if (StorageType == StorageType.Integer) return ((int)Value).ToString(CultureInfo.InvariantCulture);
            double value = (double)Value;
            if (Definition.UnitType == UnitType.UT_Length)
                value = UnitUtils.ConvertFromInternalUnits(value, Element.Document.GetUnits().GetFormatOptions(UnitType.UT_Length).DisplayUnits);
            return Math.Round(value, 6).ToString(CultureInfo.InvariantCulture);
        }
    }
}
