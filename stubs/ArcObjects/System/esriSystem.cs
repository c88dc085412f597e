// Stand-in for ArcObjects ESRI.ArcGIS.esriSystem and ESRI.ArcGIS (not the real ESRI assemblies):
// units, property sets, UIDs, cancel tracking, progressors, and the licence server stand-in,
// which refuses every product and extension.
using System;
using System.Windows.Forms;

namespace ESRI.ArcGIS.esriSystem
{
    public enum esriUnits { esriUnknownUnits = 0, esriInches = 1, esriPoints = 2, esriFeet = 3, esriYards = 4, esriMiles = 5, esriNauticalMiles = 6, esriMillimeters = 7, esriCentimeters = 8, esriMeters = 9, esriKilometers = 10, esriDecimalDegrees = 11, esriDecimeters = 12 }
    public interface IUnitConverter { double ConvertUnits(double dValue, esriUnits inUnits, esriUnits outUnits); }
    public class UnitConverter : IUnitConverter
    {
        // Meters per unit; decimal degrees as metres along the equator (WGS84 semi-major axis).
        static readonly double[] Meters = { double.NaN, 0.0254, 0.0254 / 72, 0.3048, 0.9144, 1609.344, 1852, 0.001, 0.01, 1, 1000, 6378137 * Math.PI / 180, 0.1 };
        public double ConvertUnits(double dValue, esriUnits inUnits, esriUnits outUnits)
        {
            if (inUnits == outUnits) return dValue;
            if (inUnits == esriUnits.esriUnknownUnits || outUnits == esriUnits.esriUnknownUnits) throw new ArgumentException("Unknown units cannot be converted.");
            return dValue * Meters[(int)inUnits] / Meters[(int)outUnits];
        }
    }

    public interface IClone { IClone Clone(); }
    public interface IName { string NameString { get; set; } object Open(); }

    public interface IPropertySet { object GetProperty(string name); }

    public class UID { public object Value { get; set; } }

    public interface IStepProgressor { string Message { get; set; } void Show(); void Hide(); void Step(); int MinRange { get; set; } int MaxRange { get; set; } int StepValue { get; set; } int Position { get; set; } }
    public interface ITrackCancel
    {
        bool CancelOnClick { get; set; }
        bool CancelOnKeyPress { get; set; }
        bool Continue();
        void Cancel();
        void Reset();
    }

    // Engine, EngineGeoDB and ArcServer are named by no caller but stay: without them ToString
    // names 40 and 50 Basic and Standard, not ArcView and ArcEditor, in the licence message.
    public enum esriLicenseProductCode
    {
        esriLicenseProductCodeEngine = 10, esriLicenseProductCodeEngineGeoDB = 20, esriLicenseProductCodeArcServer = 30,
        esriLicenseProductCodeBasic = 40, esriLicenseProductCodeStandard = 50, esriLicenseProductCodeAdvanced = 60,
        esriLicenseProductCodeArcView = 40, esriLicenseProductCodeArcEditor = 50, esriLicenseProductCodeArcInfo = 60
    }
    // The suite names no extension.
    public enum esriLicenseExtensionCode { }
    public enum esriLicenseStatus { esriLicenseAvailable = 10, esriLicenseUnavailable = 30, esriLicenseCheckedOut = 70 }
    public interface IAoInitialize
    {
        esriLicenseStatus Initialize(esriLicenseProductCode productCode);
        esriLicenseStatus IsProductCodeAvailable(esriLicenseProductCode productCode);
        esriLicenseStatus CheckOutExtension(esriLicenseExtensionCode extensionCode);
        void Shutdown();
    }
    // The licence server stand-in: no licence exists here, so every request is refused.
    public class AoInitialize : IAoInitialize
    {
        public esriLicenseStatus Initialize(esriLicenseProductCode productCode) => esriLicenseStatus.esriLicenseUnavailable;
        public esriLicenseStatus IsProductCodeAvailable(esriLicenseProductCode productCode) => esriLicenseStatus.esriLicenseUnavailable;
        public esriLicenseStatus CheckOutExtension(esriLicenseExtensionCode extensionCode) => esriLicenseStatus.esriLicenseUnavailable;
        public void Shutdown() { }
    }
}

namespace ESRI.ArcGIS.Display
{
    using ESRI.ArcGIS.esriSystem;
    // Cancel tracker: Cancel (from the progress dialog's button or Esc) makes Continue false until Reset.
    public class CancelTracker : ITrackCancel
    {
        bool _cancelled;
        public bool CancelOnClick { get; set; }
        public bool CancelOnKeyPress { get; set; }
        public bool Continue() { Application.DoEvents(); return !_cancelled; }
        public void Cancel() { _cancelled = true; }
        public void Reset() { _cancelled = false; }
    }
    public class CancelTrackerClass : CancelTracker { }
}

namespace ESRI.ArcGIS
{
    public enum ProductCode { Desktop = 1 }
    // Binding to a runtime needs no installation here: it succeeds. Licences are AoInitialize's.
    public static class RuntimeManager
    {
        public static bool Bind(ProductCode productCode) { return true; }
    }
}
