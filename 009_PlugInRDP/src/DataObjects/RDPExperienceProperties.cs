/*
 * Holds display and experience settings for a remote desktop connection, with defaults in the
 * field initializers; Equals compares all nine settings by value and Clone gives an independent
 * copy, since every field is a value type.
 */
using System;

namespace PlugInRDP.DataObjects
{
    public class RDPExperienceProperties:ICloneable
    {
        /// <summary>
        /// Each member's value is its bits per pixel, so casting to int gives the depth, e.g.
        /// _24bit becomes 24.
        /// </summary>
        public enum RDPColorDepthTypes
        {
            _8bit=8,
            _15bit=15,
            _16bit=16,
            _24bit=24,
            _32bit=32,
        }
        public RDPColorDepthTypes ColorDepth = RDPColorDepthTypes._16bit;
        public bool SmartSizing = true;
        public bool VisualStyles = true;
        public bool BitmapCaching = true;
        public bool DirectX = true;
        public bool DesktopBackground = true;
        public bool ShowContentsWhileDraging = false;
        public bool FontSmoothing = true;
        public bool DesktopComposition = true;

        public override bool Equals(object obj)
        {
            // A null argument also fails the is test and returns false.
            if (!(obj is RDPExperienceProperties))
            {
                return false;
            }

            RDPExperienceProperties comparator = (RDPExperienceProperties)obj;
            return this.ColorDepth == comparator.ColorDepth &&
                this.SmartSizing == comparator.SmartSizing &&
                this.VisualStyles == comparator.VisualStyles &&
                this.BitmapCaching == comparator.BitmapCaching &&
                this.DirectX== comparator.DirectX &&
                this.DesktopBackground == comparator.DesktopBackground &&
                this.ShowContentsWhileDraging == comparator.ShowContentsWhileDraging &&
                this.FontSmoothing == comparator.FontSmoothing &&
                this.DesktopComposition == comparator.DesktopComposition;
        }

        public override int GetHashCode() {

            // Only ColorDepth is hashed; objects that are Equal always share it, while objects
            // differing only in flags collide.
            return this.ColorDepth.GetHashCode();
        }
        
        public object Clone() 
        {
            return this.MemberwiseClone(); 	
        }
    }
}
