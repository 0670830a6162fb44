namespace PlugInICA.DataObjects
{
    /// <summary>
    /// Encryption of an ICA session; the order is the stored one of earlier versions (not by key strength).
    /// </summary>
    public enum ICAEncryptionTypes
    {
        Basic,
        _128BitLogon,
        _40Bit,
        _56Bit,
        _128Bit
    }

    /// <summary>
    /// Colours of an ICA session: two palette depths, then bit depths (stored order of earlier versions).
    /// </summary>
    public enum ICAColorDepthTypes
    {
        _16Colors,
        _256Colors,
        _16Bit,
        _24Bit,
        _32Bit
    }

    /// <summary>
    /// Sound from the session; None switches it off.
    /// </summary>
    public enum ICAAudioTypes
    {
        None,
        Low,
        Medium,
        High
    }
}
