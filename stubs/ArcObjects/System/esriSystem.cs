// Stand-in for ArcObjects ESRI.ArcGIS.esriSystem and ESRI.ArcGIS (not the real ESRI assemblies):
// units, property sets, UIDs, cancel tracking, progressors, and the licence server stand-in,
// which refuses every product and extension.
using System;
using System.Collections.Generic;
using System.Linq;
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
    public class UnitConverterClass : UnitConverter { }

    public interface IClone { IClone Clone(); void Assign(IClone src); bool IsEqual(IClone other); bool IsIdentical(IClone other); }
    public interface IName { string NameString { get; set; } object Open(); }

    public interface IPropertySet
    {
        int Count { get; }
        void SetProperty(string name, object value);
        object GetProperty(string name);
        void SetProperties(object names, object values);
        void GetProperties(object names, out object values);
        void GetAllProperties(out object names, out object values);
        void RemoveProperty(string name);
        bool IsEqual(IPropertySet propertySet);
    }
    public class PropertySet : IPropertySet
    {
        readonly List<KeyValuePair<string, object>> _p = new List<KeyValuePair<string, object>>();
        int Find(string name) => _p.FindIndex(p => string.Equals(p.Key, name, StringComparison.OrdinalIgnoreCase));
        public int Count => _p.Count;
        public void SetProperty(string name, object value)
        {
            int i = Find(name); var kv = new KeyValuePair<string, object>(name, value);
            if (i < 0) _p.Add(kv); else _p[i] = kv;
        }
        public object GetProperty(string name) { int i = Find(name); if (i < 0) throw new ArgumentException("Property not found: " + name); return _p[i].Value; }
        public void SetProperties(object names, object values) { var n = (object[])names; var v = (object[])values; for (int i = 0; i < n.Length; i++) SetProperty(Convert.ToString(n[i]), v[i]); }
        public void GetProperties(object names, out object values) { values = ((object[])names).Select(n => GetProperty(Convert.ToString(n))).ToArray(); }
        public void GetAllProperties(out object names, out object values) { names = _p.Select(p => (object)p.Key).ToArray(); values = _p.Select(p => p.Value).ToArray(); }
        public void RemoveProperty(string name) { int i = Find(name); if (i >= 0) _p.RemoveAt(i); }
        public bool IsEqual(IPropertySet other)
        {
            if (other == null || other.Count != Count) return false;
            return _p.All(p => { try { return Equals(other.GetProperty(p.Key), p.Value); } catch (ArgumentException) { return false; } });
        }
    }
    public class PropertySetClass : PropertySet { }

    public interface IUID { object Value { get; set; } int SubType { get; set; } void Generate(); }
    public class UID : IUID { public object Value { get; set; } public int SubType { get; set; } public void Generate() { Value = Guid.NewGuid().ToString("B").ToUpperInvariant(); } }
    public class UIDClass : UID { }

    public interface IProgressor { string Message { get; set; } void Show(); void Hide(); void Step(); }
    public interface IStepProgressor : IProgressor { int MinRange { get; set; } int MaxRange { get; set; } int StepValue { get; set; } int Position { get; set; } void OffsetPosition(int offsetValue); }
    public interface ITrackCancel
    {
        bool CancelOnClick { get; set; }
        bool CancelOnKeyPress { get; set; }
        IProgressor Progressor { get; set; }
        int CheckTime { get; set; }
        bool ProcessMessages { get; set; }
        bool Continue();
        void Cancel();
        void Reset();
    }

    public enum esriLicenseProductCode
    {
        esriLicenseProductCodeEngine = 10, esriLicenseProductCodeEngineGeoDB = 20, esriLicenseProductCodeArcServer = 30,
        esriLicenseProductCodeBasic = 40, esriLicenseProductCodeStandard = 50, esriLicenseProductCodeAdvanced = 60,
        esriLicenseProductCodeArcView = 40, esriLicenseProductCodeArcEditor = 50, esriLicenseProductCodeArcInfo = 60
    }
    // The suite names no extension; these few members are for completeness only.
    public enum esriLicenseExtensionCode { esriLicenseExtensionCodeNetwork = 1, esriLicenseExtensionCodeSpatialAnalyst = 2, esriLicenseExtensionCode3DAnalyst = 3 }
    public enum esriLicenseStatus { esriLicenseAvailable = 10, esriLicenseNotLicensed = 20, esriLicenseUnavailable = 30, esriLicenseFailure = 40, esriLicenseAlreadyInitialized = 50, esriLicenseNotInitialized = 60, esriLicenseCheckedOut = 70, esriLicenseCheckedIn = 80 }
    public interface IAoInitialize
    {
        esriLicenseStatus Initialize(esriLicenseProductCode productCode);
        esriLicenseStatus IsProductCodeAvailable(esriLicenseProductCode productCode);
        esriLicenseStatus IsExtensionCodeAvailable(esriLicenseProductCode productCode, esriLicenseExtensionCode extensionCode);
        esriLicenseStatus CheckOutExtension(esriLicenseExtensionCode extensionCode);
        esriLicenseStatus CheckInExtension(esriLicenseExtensionCode extensionCode);
        bool IsExtensionCheckedOut(esriLicenseExtensionCode extensionCode);
        esriLicenseProductCode InitializedProduct();
        void Shutdown();
    }
    // The licence server stand-in: no licence exists here, so every request is refused.
    public class AoInitialize : IAoInitialize
    {
        public esriLicenseStatus Initialize(esriLicenseProductCode productCode) => esriLicenseStatus.esriLicenseUnavailable;
        public esriLicenseStatus IsProductCodeAvailable(esriLicenseProductCode productCode) => esriLicenseStatus.esriLicenseUnavailable;
        public esriLicenseStatus IsExtensionCodeAvailable(esriLicenseProductCode productCode, esriLicenseExtensionCode extensionCode) => esriLicenseStatus.esriLicenseUnavailable;
        public esriLicenseStatus CheckOutExtension(esriLicenseExtensionCode extensionCode) => esriLicenseStatus.esriLicenseUnavailable;
        public esriLicenseStatus CheckInExtension(esriLicenseExtensionCode extensionCode) => esriLicenseStatus.esriLicenseNotInitialized;
        public bool IsExtensionCheckedOut(esriLicenseExtensionCode extensionCode) => false;
        public esriLicenseProductCode InitializedProduct() => 0;
        public void Shutdown() { }
    }
    public class AoInitializeClass : AoInitialize { }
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
        public IProgressor Progressor { get; set; }
        public int CheckTime { get; set; }
        public bool ProcessMessages { get; set; } = true;
        public bool Continue() { if (ProcessMessages) Application.DoEvents(); return !_cancelled; }
        public void Cancel() { _cancelled = true; }
        public void Reset() { _cancelled = false; }
    }
    public class CancelTrackerClass : CancelTracker { }
}

namespace ESRI.ArcGIS
{
    public enum ProductCode { Engine, Desktop, Server, EngineOrDesktop }
    public class RuntimeInfo { public ProductCode Product { get; internal set; } public string Version { get; internal set; } public string Path { get; internal set; } }
    // Binding to a runtime needs no installation here: it succeeds. Licences are AoInitialize's.
    public static class RuntimeManager
    {
        public static RuntimeInfo ActiveRuntime { get; private set; }
        public static bool Bind(ProductCode productCode)
        {
            var a = typeof(RuntimeManager).Assembly;
            ActiveRuntime = new RuntimeInfo { Product = productCode, Version = a.GetName().Version.ToString(), Path = System.IO.Path.GetDirectoryName(a.Location) };
            return true;
        }
        public static bool BindLicense(ProductCode productCode) { Bind(productCode); return false; }
    }
}
