/*
 * Holds the local resource redirection settings of an RDP connection as public fields with
 * defaults, with enums for the audio and keyboard choices. Equals compares all nine fields, and
 * Clone makes a memberwise copy that is fully independent because every field is a bool or an
 * enum.
 */
using System;

namespace PlugInRDP.DataObjects
{
    #region RDP Local Resources

    [Serializable]
    public class RDPLocalResourcesProperties : ICloneable
    {
        public enum RDPRemoteAudioPlayback
        {
            Redirect,
            PlayOnServer,
            None
        }

        public enum RDPKeyboardMode
        {
            ApplyLocally,
            ApplyRemote,
            OnlyInFullScreen
        }

        public enum RDPRemoteAudioRecording
        {
            RecordFromThisComputer,
            DoNotRecord
        }

        /// <summary>
        /// Returns false for null too, since the type test fails on null; otherwise every field
        /// must match.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is RDPLocalResourcesProperties))
            {
                return false;
            }
            RDPLocalResourcesProperties otherRDPLR = (RDPLocalResourcesProperties)obj;
            return ClipBoard.Equals(otherRDPLR.ClipBoard) &&
                   Serial.Equals(otherRDPLR.Serial) &&
                   Printer.Equals(otherRDPLR.Printer) &&
                   PlugAndPlayDevices.Equals(otherRDPLR.PlugAndPlayDevices) &&
                   SmartCard.Equals(otherRDPLR.SmartCard) &&
                   LocalDrives.Equals(otherRDPLR.LocalDrives) &&
                   KeyboardMode.Equals(otherRDPLR.KeyboardMode) &&
                   RemoteAudioPlayback.Equals(otherRDPLR.RemoteAudioPlayback) &&
                   RemoteAudioRecording.Equals(otherRDPLR.RemoteAudioRecording);
        }

        /// <summary>
        /// Hashing only KeyboardMode keeps equal objects on equal hashes, since Equals requires
        /// that field to match; all settings fall into three hash values.
        /// </summary>
        public override int GetHashCode()
        {
            return KeyboardMode.GetHashCode();
        }
        public object Clone()
        {
            return MemberwiseClone();
        }

        /// <summary>
        /// By default only the clipboard is redirected; the other device flags start off.
        /// </summary>
        public bool ClipBoard = true;
        public bool Printer = false;
        public bool Serial = false;
        public bool LocalDrives = false;
        public bool PlugAndPlayDevices = false;
        public bool SmartCard = false;
        public RDPRemoteAudioPlayback RemoteAudioPlayback = RDPRemoteAudioPlayback.Redirect;
        public RDPRemoteAudioRecording RemoteAudioRecording = RDPRemoteAudioRecording.DoNotRecord;
        public RDPKeyboardMode KeyboardMode = RDPKeyboardMode.OnlyInFullScreen;
    }

    #endregion
}
