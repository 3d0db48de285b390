/*
 * Records an upgrade run. Each UpgradeActivity notes one step's version, outcome and description,
 * and UpgradeResult gathers them with the overall status and dates. RenderedReport serializes the
 * result to XML and runs it through an XSLT stylesheet embedded in this assembly to produce the
 * report text. The AsList extension wraps a single activity in the list that an upgrade unit
 * returns.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using System.Xml.Serialization;
using System.Reflection;
using System.Text;
using System.Xml.Xsl;

namespace GalraNo.Hie.Configuration
{
  public class UpgradeActivity
  {
    /// <summary>
    /// XmlSerializer needs a public parameterless constructor to handle the activities when
    /// RenderedReport serializes the result.
    /// </summary>
    public UpgradeActivity()
    {
    }

    /// <param name="release">The version the step upgrades to.</param>
    /// <param name="comment">What the step did.</param>
    public UpgradeActivity(ActivityIndicator activityIndicator, double release, string comment)
    {
      UpgradeVersion = release;
      ActivityIndicator = activityIndicator;
      Description = comment;
    }

    /// <summary>
    /// For callers that name the properties they set (Description, and UpgradeVersion where known).
    /// </summary>
    public UpgradeActivity(ActivityIndicator activityIndicator, string Description, double UpgradeVersion = 0)
    {
      this.UpgradeVersion = UpgradeVersion;
      this.ActivityIndicator = activityIndicator;
      this.Description = Description;
    }

    /// <summary>
    /// Only this overload sets UpgradeCodeBaseVersion; the other constructors leave it null.
    /// </summary>
    public UpgradeActivity(ActivityIndicator activityIndicator, double upgradeVersion, string upgradeCodeBaseVersion, string description)
    {
      UpgradeVersion = upgradeVersion;
      UpgradeCodeBaseVersion = upgradeCodeBaseVersion;
      ActivityIndicator = activityIndicator;
      Description = description;
    }

    /// <summary>
    /// Shorthand for a step that went as planned: the indicator is fixed to Ok.
    /// </summary>
    public UpgradeActivity(double upgradeVersion, string description):this(ActivityIndicator.Ok,upgradeVersion,description)
    {
    }

    public double UpgradeVersion { get; set; }
    public string UpgradeCodeBaseVersion { get; set; }
    /// <summary>
    /// No constructor sets the dates, so they stay at DateTime.MinValue unless a caller assigns
    /// them.
    /// </summary>
    public DateTime DateStarted { get; set; }
    public DateTime DateEnded { get; set; }
    public ActivityIndicator ActivityIndicator { get; set; }
    public string Description { get; set; }
  }

  public class UpgradeResult
  {
    // This enum is meant to be used only inside the library - the string representation is 
    // what should be displayed in the UI.
    public enum UpgradeResultStatus
    {
      Success,
      SuccessWithWarnings,
      Failure,
      None,
      NotNecessaryAtVersion,
      SuccessNoConfigCreated,
      SuccessWithManualConfigAddition,
      ErrorIgnoredWithWarningSuccess
    }

    public double UpgradedToVersion { get; set; }
    public string UpgradedToCodeBase { get; set; }
    public UpgradeResultStatus Status { get; set; }
    public DateTime DateStarted { get; set; }
    public DateTime DateEnded { get; set; }
    /// <summary>
    /// The constructor does not create this list, so it stays null until a caller assigns it.
    /// </summary>
    public List<UpgradeActivity> UpgradeActivities { get; set; }

    /// <summary>
    /// The report is rebuilt on every read: the result is serialized again, the stylesheet is
    /// reloaded and the transform runs again.
    /// </summary>
    public string RenderedReport
    {
      get
      {
        var ser = new XmlSerializer(typeof(UpgradeResult));

        using (var stream = new MemoryStream())
        {
          // No encoding is set, so the writer uses the default UTF-8, which matches the reader
          // below.
          var settings = new XmlWriterSettings {OmitXmlDeclaration = false};
          // CloseOutput defaults to false, so disposing this writer leaves the MemoryStream open
          // for the read that follows.
          using (var xmlWriter = XmlWriter.Create(stream, settings))
          {
            ser.Serialize(xmlWriter, this);
            xmlWriter.Flush();
          }

          // Serializing leaves the position at the end, so the stream is rewound before it is read
          // back as text.
          stream.Seek(0, SeekOrigin.Begin);

          var reader = new StreamReader(stream, Encoding.UTF8);
          string unformattedXml = reader.ReadToEnd();

          return TransformOutput(unformattedXml);
        }
      }
    }

    private static String TransformOutput(string upgradeXml)
    {
      var stringReader = new StringReader(upgradeXml);
      var xmlReader = XmlReader.Create(stringReader);

      var xslCompiledTransform = new XslCompiledTransform();

      // The stylesheet is looked up in the assembly holding this code, not in the caller's
      // assembly.
      var xslReader = XmlReader.Create(GetEmbeddedFile(Assembly.GetExecutingAssembly(), "UpgradeResult.xslt"));

      xslCompiledTransform.Load(xslReader);

      var stringBuilder = new StringBuilder();
      // ConformanceLevel.Auto lets the transform emit a fragment or plain text instead of a single
      // well-formed document.
      var settings = new XmlWriterSettings {ConformanceLevel = ConformanceLevel.Auto};
      xslCompiledTransform.Transform(xmlReader, null, XmlWriter.Create(stringBuilder, settings));

      return stringBuilder.ToString();
    }

    /// <summary>
    /// Resource names are formed as the assembly's simple name, a dot, and the file name. For
    /// example, an assembly named A is searched for A.UpgradeResult.xslt.
    /// </summary>
    private static Stream GetEmbeddedFile(Assembly a, string fileName)
    {
      try
      {
        string assemblyName = a.GetName().Name;

        Stream stream = a.GetManifestResourceStream(assemblyName + "." + fileName);
        if (stream == null)
        {
          throw new Exception(String.Format(ErrorMessages.CouldNotLocateEmbeddedResourceInSssembly, fileName, assemblyName));
        }
        return stream;
      }
      catch (Exception ex)
      {
        // Every failure, including the missing-resource case, surfaces as a plain Exception that
        // carries only the message.
        throw new Exception(ex.Message);
      }
    }

    /// <summary>
    /// XmlSerializer needs this public parameterless constructor to serialize the type in
    /// RenderedReport.
    /// </summary>
    public UpgradeResult()
    {
    }
  }
}

namespace GalraNo.Hie.Configuration
{
  /// <summary>An upgrade unit's one activity as the activity list it returns.</summary>
  public static class UpgradeActivityExtensions
  {
    /// <summary>
    /// Lets a unit that records a single activity return it in the List shape that
    /// IUpgradeUnit.Execute requires.
    /// </summary>
    public static System.Collections.Generic.List<UpgradeActivity> AsList(this UpgradeActivity activity)
    {
      return new System.Collections.Generic.List<UpgradeActivity> { activity };
    }
  }
}
