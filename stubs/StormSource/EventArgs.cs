// Stand-in for the StormSource GPS library: the device description, exceptions and the EventArgs
// classes of the Receiver events.
using System;

namespace StormSource.Gps
{
    public class GpsException : Exception
    {
        public GpsException(string message) : base(message) { }
        public GpsException(string message, Exception inner) : base(message, inner) { }
    }

    /// <summary>A sentence that could not be read; Sentence is the text as received.</summary>
    public class ParsingException : GpsException
    {
        public ParsingException(string message, string sentence, Exception inner = null) : base(message + " " + sentence, inner) { Sentence = sentence; }
        public string Sentence { get; }
    }

    /// <summary>The serial port the receiver opens: "COM" + ComPort, reached through WHALETRACK_COMn.</summary>
    public class DeviceSettings
    {
        public int ComPort { get; set; } = 1;
        /// <summary>
        /// BaudRate is stored but the Receiver never reads it, because this stub reads a TCP byte
        /// stream where a line speed has no meaning; the library sets the serial port's speed from
        /// it.
        /// </summary>
        public BaudRate BaudRate { get; set; } = BaudRate.BaudrateAuto;
    }

    /// <summary>Options of the automatic device search (kept; a TCP-mapped port needs no search).</summary>
    public static class DeviceSettingsDetector
    {
        public static DetectionPerformanceMode PerformanceMode { get; set; }
        public static DeviceDetectionMode DetectionMode { get; set; }
    }

    /// <summary>
    /// The GPS device. An NMEA 0183 stream carries no device details, waypoint capabilities or power
    /// command: those stay empty and PowerOff fails.
    /// </summary>
    public class Device
    {
        public DeviceSettings Settings { get; } = new DeviceSettings();
        public DeviceProtocol Protocol { get; internal set; }
        public string Manufacturer { get; internal set; } = "";
        public string Name { get; internal set; } = "";
        public string SoftwareVersion { get; internal set; } = "";
        public TimeSpan BatteryLife { get; internal set; }
        public bool SupportsWaypointAddress { get { return false; } }
        public bool SupportsWaypointAltitude { get { return false; } }
        public bool SupportsWaypointCity { get { return false; } }
        public bool SupportsWaypointColor { get { return false; } }
        public bool SupportsWaypointComment { get { return false; } }
        public bool SupportsWaypointCountry { get { return false; } }
        public bool SupportsWaypointIntersectingRoad { get { return false; } }
        public bool SupportsWaypointDepth { get { return false; } }
        public bool SupportsWaypointDisplayMode { get { return false; } }
        public bool SupportsWaypointFacility { get { return false; } }
        public bool SupportsWaypointState { get { return false; } }
        public bool SupportsWaypointSymbol { get { return false; } }
        public string[] GetSymbols() { return new string[0]; }
        public string[] GetColors() { return new string[0]; }
        public string[] GetDisplayModes() { return new string[0]; }
        public void PowerOff()
        {
            throw new GpsException("The device speaks " + Protocol + ", which has no power-off command.");
        }
    }

    public class DeviceSettingsEventArgs : EventArgs
    {
        public DeviceSettingsEventArgs(DeviceSettings s) { DeviceSettings = s; }
        public DeviceSettings DeviceSettings { get; }
    }
    public class DeviceEventArgs : EventArgs { }
    public class DistanceEventArgs : EventArgs { }
    public class AzimuthEventArgs : EventArgs { }
    public class SpeedEventArgs : EventArgs
    {
        public SpeedEventArgs(Speed s) { Speed = s; }
        public Speed Speed { get; }
    }
    /// <summary>
    /// PositionEventArgs and the other empty argument classes here carry no value in this stub,
    /// unlike the library's, whose arguments hand the handler the changed value
    /// (PositionEventArgs.Position, for one); here a handler must read the new value from the
    /// Receiver's properties instead.
    /// </summary>
    public class PositionEventArgs : EventArgs { }
    public class UtmPositionEventArgs : EventArgs { }
    public class DilutionOfPrecisionEventArgs : EventArgs
    {
        public DilutionOfPrecisionEventArgs(DilutionOfPrecision d) { DilutionOfPrecision = d; }
        public DilutionOfPrecision DilutionOfPrecision { get; }
    }
    public class LongitudeEventArgs : EventArgs { }
    public class CrossTrackErrorEventArgs : EventArgs { }
    public class ErrorEventArgs : EventArgs
    {
        public ErrorEventArgs(Exception ex) { Exception = ex; }
        public Exception Exception { get; }
    }
    public class ParsingErrorEventArgs : EventArgs
    {
        public ParsingErrorEventArgs(ParsingException ex) { ParsingException = ex; }
        public ParsingException ParsingException { get; }
    }
    public class FixLikelihoodEventArgs : EventArgs
    {
        public FixLikelihoodEventArgs(FixLikelihood f) { FixLikelihood = f; }
        public FixLikelihood FixLikelihood { get; }
    }
    public class FixMethodEventArgs : EventArgs { }
    public class FixModeEventArgs : EventArgs { }
    public class FixQualityEventArgs : EventArgs { }
    public class SatelliteEventArgs : EventArgs
    {
        public SatelliteEventArgs(Satellite s) { Satellite = s; }
        public Satellite Satellite { get; }
    }
    public class SatelliteCountEventArgs : EventArgs
    {
        public SatelliteCountEventArgs(SatelliteCountType type, int count) { Type = type; Count = count; }
        public SatelliteCountType Type { get; }
        public int Count { get; }
    }
    public class SentenceEventArgs : EventArgs
    {
        public SentenceEventArgs(string sentence, SentenceType type) { Sentence = sentence; Type = type; }
        public string Sentence { get; }
        public SentenceType Type { get; }
    }
    public class DateTimeEventArgs : EventArgs { }
    public class TimeSpanEventArgs : EventArgs { }
}
