using System;
using System.Collections.Generic;
using System.Xml.Linq;

namespace BackupSettings
{
  /// <summary>
  /// The backup service's settings as settings.xml holds them: a SettingsRoot element with one child per setting and
  /// a BackupTimes element with one Time per scheduled backup. Reading an element that lacks a setting throws, so a
  /// missing or empty file leaves the caller's defaults in place.
  /// </summary>
  public class xSettings
  {
    public string Server { get; set; } = "";
    public string Database { get; set; } = "";
    public string BackupPath { get; set; } = "";
    public bool IncludeSample { get; set; }
    public bool CompressBackup { get; set; }
    /// <summary>
    /// Days a backup is kept; -1, the form's lowest value, keeps them all.
    /// </summary>
    public int RetainValue { get; set; } = -1;
    /// <summary>
    /// Asks the service for a backup at once; the service clears it.
    /// </summary>
    public bool BackupNow { get; set; }

    public bool Sunday { get; set; }
    public bool Monday { get; set; }
    public bool Tuesday { get; set; }
    public bool Wednesday { get; set; }
    public bool Thursday { get; set; }
    public bool Friday { get; set; }
    public bool Saturday { get; set; }

    public List<Time> BackupTimes { get; } = new List<Time>();

    public xSettings()
    {
    }

    public xSettings(XElement settings)
    {
      Server = settings.Element("Server").Value;
      Database = settings.Element("Database").Value;
      BackupPath = settings.Element("BackupPath").Value;
      IncludeSample = (bool)settings.Element("IncludeSample");
      CompressBackup = (bool)settings.Element("CompressBackup");
      RetainValue = (int)settings.Element("RetainValue");
      BackupNow = (bool)settings.Element("BackupNow");

      Sunday = (bool)settings.Element("Sunday");
      Monday = (bool)settings.Element("Monday");
      Tuesday = (bool)settings.Element("Tuesday");
      Wednesday = (bool)settings.Element("Wednesday");
      Thursday = (bool)settings.Element("Thursday");
      Friday = (bool)settings.Element("Friday");
      Saturday = (bool)settings.Element("Saturday");

      foreach ( XElement T in settings.Element("BackupTimes").Elements("Time") )
        BackupTimes.Add(new Time((int)T.Attribute("Hour"), (int)T.Attribute("Minute")));
    }

    public XElement Save()
    {
      XElement times = new XElement("BackupTimes");
      foreach ( Time T in BackupTimes )
        times.Add(new XElement("Time", new XAttribute("Hour", T.Hour), new XAttribute("Minute", T.Minute)));

      return new XElement("SettingsRoot",
        new XElement("Server", Server),
        new XElement("Database", Database),
        new XElement("BackupPath", BackupPath),
        new XElement("IncludeSample", IncludeSample),
        new XElement("CompressBackup", CompressBackup),
        new XElement("RetainValue", RetainValue),
        new XElement("BackupNow", BackupNow),
        new XElement("Sunday", Sunday),
        new XElement("Monday", Monday),
        new XElement("Tuesday", Tuesday),
        new XElement("Wednesday", Wednesday),
        new XElement("Thursday", Thursday),
        new XElement("Friday", Friday),
        new XElement("Saturday", Saturday),
        times);
    }

    /// <summary>
    /// A time of day at which the service backs up.
    /// </summary>
    public class Time
    {
      public int Hour { get; }
      public int Minute { get; }

      public Time(int hour, int minute)
      {
        Hour = hour;
        Minute = minute;
      }

      /// <summary>
      /// The text the lists show, e.g. "2:30 AM"; two times with the same text are the same time.
      /// </summary>
      public override string ToString()
      {
        return DateTime.Today.AddHours(Hour).AddMinutes(Minute).ToString("h:mm tt", System.Globalization.CultureInfo.InvariantCulture);
      }
    }
  }
}
