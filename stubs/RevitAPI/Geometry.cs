// Stand-in for the Revit 2016 API (Autodesk.Revit.DB geometry): Revit is a host program that can't be had here.
// Points, rotations, curves and an element's geometry as the corners of its box; lengths are in feet, as in Revit.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Autodesk.Revit.DB
{
    public class XYZ
    {
        public XYZ() { }
        public XYZ(double x, double y, double z) { X = x; Y = y; Z = z; }
        public double X { get; }
        public double Y { get; }
        public double Z { get; }
        public static XYZ Zero => new XYZ();
        public static XYZ BasisX => new XYZ(1, 0, 0);
        public static XYZ BasisY => new XYZ(0, 1, 0);
        public static XYZ BasisZ => new XYZ(0, 0, 1);
        public double GetLength() => Math.Sqrt(X * X + Y * Y + Z * Z);
        public XYZ Normalize() { double l = GetLength(); return new XYZ(X / l, Y / l, Z / l); }
        public XYZ CrossProduct(XYZ v) => new XYZ(Y * v.Z - Z * v.Y, Z * v.X - X * v.Z, X * v.Y - Y * v.X);
        public static XYZ operator +(XYZ a, XYZ b) => new XYZ(a.X + b.X, a.Y + b.Y, a.Z + b.Z);
        public static XYZ operator -(XYZ a, XYZ b) => new XYZ(a.X - b.X, a.Y - b.Y, a.Z - b.Z);
        public static XYZ operator *(XYZ a, double f) => new XYZ(a.X * f, a.Y * f, a.Z * f);
    }

    /// <summary>A rotation (three basis vectors) and a translation (Origin).</summary>
    public class Transform
    {
        public XYZ BasisX { get; set; } = XYZ.BasisX;
        public XYZ BasisY { get; set; } = XYZ.BasisY;
        public XYZ BasisZ { get; set; } = XYZ.BasisZ;
        public XYZ Origin { get; set; } = XYZ.Zero;

        /// <summary>Turns by angle (radians, right-handed) about the axis through point.</summary>
        public static Transform CreateRotationAtPoint(XYZ axis, double angle, XYZ point)
        {
            XYZ k = axis.Normalize();
            double c = Math.Cos(angle), s = Math.Sin(angle);
            // Rodrigues: v' = v cos + (k x v) sin + k (k.v)(1 - cos), applied to the three unit vectors.
            Func<XYZ, XYZ> turn = v => v * c + k.CrossProduct(v) * s + k * ((k.X * v.X + k.Y * v.Y + k.Z * v.Z) * (1 - c));
            var t = new Transform { BasisX = turn(XYZ.BasisX), BasisY = turn(XYZ.BasisY), BasisZ = turn(XYZ.BasisZ) };
            t.Origin = point - t.OfVector(point);
            return t;
        }

        public XYZ OfVector(XYZ v) => BasisX * v.X + BasisY * v.Y + BasisZ * v.Z;
        public XYZ OfPoint(XYZ p) => OfVector(p) + Origin;

        /// <summary>The transform that undoes this one: the inverse matrix (the basis vectors' cross products, as
        /// rows, over the determinant) and the origin taken back through it.</summary>
        public Transform Inverse
        {
            get
            {
                XYZ r0 = BasisY.CrossProduct(BasisZ), r1 = BasisZ.CrossProduct(BasisX), r2 = BasisX.CrossProduct(BasisY);
                double f = 1 / (BasisX.X * r0.X + BasisX.Y * r0.Y + BasisX.Z * r0.Z);
                var t = new Transform { BasisX = new XYZ(r0.X, r1.X, r2.X) * f, BasisY = new XYZ(r0.Y, r1.Y, r2.Y) * f, BasisZ = new XYZ(r0.Z, r1.Z, r2.Z) * f };
                t.Origin = t.OfVector(Origin) * -1;
                return t;
            }
        }
    }

    public abstract class Curve
    {
        public abstract bool IsBound { get; }
        public abstract XYZ GetEndPoint(int index);
    }

    public class Line : Curve
    {
        readonly XYZ start, end;
        Line(XYZ start, XYZ end) { this.start = start; this.end = end; }
        public static Line CreateBound(XYZ endpoint1, XYZ endpoint2) => new Line(endpoint1, endpoint2);
        public override bool IsBound => true;
        public override XYZ GetEndPoint(int index) => index == 0 ? start : end;
    }

    /// <summary>A full circle (unbound): it has a centre and no end points.</summary>
    public class Arc : Curve
    {
        Arc(XYZ center) { Center = center; }
        public XYZ Center { get; }
        public override bool IsBound => false;
        public override XYZ GetEndPoint(int index) { throw new InvalidOperationException("The curve is unbound."); }
    }

    public class Options
    {
        public bool ComputeReferences { get; set; }
    }

    /// <summary>A box from Min to Max in its own frame; Transform takes that frame to the model (identity by default).</summary>
    public class BoundingBoxXYZ
    {
        public XYZ Min { get; set; }
        public XYZ Max { get; set; }
        public Transform Transform { get; set; } = new Transform();
    }

    /// <summary>An element's geometry: here the eight corners of its solid box.</summary>
    public class GeometryElement
    {
        readonly List<XYZ> corners;
        internal GeometryElement(IEnumerable<XYZ> corners) { this.corners = corners.ToList(); }

        public GeometryElement GetTransformed(Transform transform) => new GeometryElement(corners.Select(transform.OfPoint));

        public BoundingBoxXYZ GetBoundingBox() => new BoundingBoxXYZ
        {
            Min = new XYZ(corners.Min(p => p.X), corners.Min(p => p.Y), corners.Min(p => p.Z)),
            Max = new XYZ(corners.Max(p => p.X), corners.Max(p => p.Y), corners.Max(p => p.Z)),
        };

        /// <summary>The box of the given size centred on origin, its sides along the directions u, v and w.</summary>
        internal static GeometryElement Box(XYZ origin, XYZ u, XYZ v, XYZ w, double sizeU, double sizeV, double sizeW)
        {
            var corners = new List<XYZ>();
            foreach (int i in new[] { -1, 1 })
                foreach (int j in new[] { -1, 1 })
                    foreach (int k in new[] { -1, 1 })
                        corners.Add(origin + u * (i * sizeU / 2) + v * (j * sizeV / 2) + w * (k * sizeW / 2));
            return new GeometryElement(corners);
        }
    }
}
