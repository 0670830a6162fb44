using System;
using CloudAdminCommon.Helper;

namespace PlugInSync.DataObjects
{
  /// <summary>
  /// Settings for one delimited-file import, serializable so they can be stored. Delimiter defaults
  /// to a semicolon. An empty SourceFile fails the File.Exists check, so the sync reports a missing
  /// file.
  /// </summary>
  [Serializable]
  public class CsvProperties
  {
    /// <summary>
    /// Path and name to the file to import
    /// </summary>
    public string SourceFile = string.Empty;
    /// <summary>
    /// Column delimiter
    /// </summary>
    public char Delimiter = ';';
    /// <summary>
    /// The delete option
    /// </summary>
    public SyncOptions.SyncDeleteOptions DeleteOption;
    /// <summary>
    /// The field used to compare
    /// </summary>
    public SyncField CompareField;
    /// <summary>
    /// Only update matching objects
    /// </summary>
    public bool ImportOnly;
    /// <summary>
    /// Update with message
    /// </summary>
    public bool MessageImport;

    /// <summary>
    /// Possible comparefields
    /// </summary>
    public enum SyncField
    {
      Name
    }
  }
}
