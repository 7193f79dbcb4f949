/*
 * Holds the enums that the activity and chart view models take as input, plus one shared converter
 * that turns the chart enums into DevExpress types.
 */
using SolroNor.Converters;
using DevExpress.Xpf.Charts;
using System;

namespace SolroNor.Helpers {
  public static class Utility {
    public enum ActivityIcons {
      Calls,
      ToDos,
      Projects,
      Assignemnts,
      Documents,
      Alerts
    }

    /// <summary>
    /// Every member needs a matching case in VELVINIXToDevExpressConverter. Otherwise Convert
    /// throws.
    /// </summary>
    public enum TimeSpanAlignment
    {
      Millisecond,
      Second,
      Minute,
      Hour,
      Day
    }

    public enum DateTimeAlignment
    {
      Millisecond,
      Second,
      Minute,
      Hour,
      Day,
      Week,
      Month,
      Quarter,
      Year
    }

    public enum ScaleType
    {
      Qualitative,
      Numerical,
      DateTime,
      TimeSpan
    }

    /// <summary>
    /// These values are stored as they are on XYGraphViewModel's axes rather than converted. The
    /// X-axis value is picked by which constructor runs.
    /// </summary>
    public enum ScaleOptions {
      DateTime,
      Numeric,
      TimeSpan
    }

    private static VELVINIXToDevExpressConverter _VELVINIXToDevExpressConverter;
    /// <summary>
    /// Created on first access and reused after that. The converter keeps no state, so all callers
    /// can share it.
    /// </summary>
    public static VELVINIXToDevExpressConverter VELVINIXToDevExpressConverter
    {
      get
      {
        if(_VELVINIXToDevExpressConverter == null)
        {
          _VELVINIXToDevExpressConverter = new VELVINIXToDevExpressConverter();
        }
        return _VELVINIXToDevExpressConverter;
      }
    }
  }
}
