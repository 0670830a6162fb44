/*
 * Holds whether a program starts with the remote session, plus its executable path and start
 * folder, with field-by-field equality and a shallow copy.
 */
namespace PlugInRDP.DataObjects 
{
    public class RDPStartProgramProperties : System.ICloneable
    {
        public bool StartProgram;
        public string ExecutablePath;
        public string StartFolder;

        #region Equals

        public override bool Equals(object obj)
        {
            if (obj is RDPStartProgramProperties == false)
                return false;

            RDPStartProgramProperties target = (RDPStartProgramProperties)obj;

            // string.Equals allows either path or folder to be null, and two nulls count as equal.
            return StartProgram.Equals(target.StartProgram) &&
                   string.Equals(ExecutablePath, target.ExecutablePath) &&
                   string.Equals(StartFolder, target.StartFolder);
        }
     
        public override int GetHashCode()
        {
            // A null path hashes to zero; equal instances share a path and so share a hash.
            return ExecutablePath == null ? 0 : ExecutablePath.GetHashCode();
        }

        #endregion       
 
        #region ICloneable Method

        public object Clone()
        {
            return MemberwiseClone();
        }

        #endregion
    }
}
