// Stand-in for the Revit 2016 API (Autodesk.Revit.DB units): Revit is a host program that can't be had here.
// Revit keeps lengths in feet; a document shows them in its length display units.
using System;
using System.Collections.Generic;

namespace Autodesk.Revit.DB
{
    public enum UnitType { UT_Undefined, UT_Length, UT_Number }

    public enum DisplayUnitType
    {
        DUT_METERS, DUT_CENTIMETERS, DUT_MILLIMETERS, DUT_DECIMAL_FEET, DUT_DECIMAL_INCHES, DUT_DECIMETERS
    }

    public class FormatOptions
    {
        public FormatOptions(DisplayUnitType displayUnits) { DisplayUnits = displayUnits; }
        public DisplayUnitType DisplayUnits { get; }
    }

    public class Units
    {
        internal DisplayUnitType LengthUnits = DisplayUnitType.DUT_DECIMAL_FEET;

        public FormatOptions GetFormatOptions(UnitType unitType)
        {
            // This stub holds only length units and throws ArgumentException for any other unit
            // type; Revit returns format options for each unit type.
            if (unitType != UnitType.UT_Length) throw new ArgumentException("Only length units are held here.");
            return new FormatOptions(LengthUnits);
        }
    }

    public static class UnitUtils
    {
        static readonly Dictionary<DisplayUnitType, double> FeetPerUnit = new Dictionary<DisplayUnitType, double>
        {
            [DisplayUnitType.DUT_METERS] = 1 / 0.3048,
            [DisplayUnitType.DUT_DECIMETERS] = 1 / 3.048,
            [DisplayUnitType.DUT_CENTIMETERS] = 1 / 30.48,
            [DisplayUnitType.DUT_MILLIMETERS] = 1 / 304.8,
            [DisplayUnitType.DUT_DECIMAL_FEET] = 1,
            [DisplayUnitType.DUT_DECIMAL_INCHES] = 1 / 12.0,
        };

        public static double ConvertToInternalUnits(double value, DisplayUnitType displayUnit) => value * FeetPerUnit[displayUnit];
        public static double ConvertFromInternalUnits(double value, DisplayUnitType displayUnit) => value / FeetPerUnit[displayUnit];
    }
}
