/*
 * Represents one screen resolution shown in a combo box, with DefaultSizes supplying the fixed
 * list. Items are equal when both dimensions match and sort by width, then by height. DisplayText
 * renders the pair for display.
 */
using System;
using System.Collections.Generic;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Trieda pre položku ComboBoxu použitého pri nastavovaní rozlišenia
    /// </summary>
    public class SizeComboItem : IComparable
    {
        private int m_resX;
        private int m_resY;

        /// <summary>
        /// Prázdny konštruktor
        /// </summary>
        public SizeComboItem() { }

        /// <summary>
        /// Konštruktor so zadanými hodnotami rozlíšenia
        /// </summary>
        public SizeComboItem(int resX, int resY)
        {
            m_resX = resX;
            m_resY = resY;
        }

        /// <summary>
        /// Rozlíšenie 'X'
        /// </summary>
        public int ResX
        {
            get { return m_resX; }
            set { m_resX = value; }
        }

        /// <summary>
        /// Rozlíšenie 'Y'
        /// </summary>
        public int ResY
        {
            get { return m_resY; }
            set { m_resY = value; }
        }

        /// <summary>
        /// Textové vyjadrenie rozlíšenia
        /// </summary>
        public string DisplayText
        {
            get
            {
                // -1 in both values marks the custom entry. Otherwise 1280 and 800 display as
                // '1280 x 800', and a default-constructed item shows '0 x 0'.
                if ((m_resX == -1) && (m_resY == -1))
                    return "Custom";
                else
                    return m_resX.ToString() + " x " + m_resY.ToString();
            }
        }

        public override bool Equals(object obj)
        {
            if (!typeof(SizeComboItem).IsInstanceOfType(obj)) return false;
            return (this.m_resX == ((SizeComboItem)obj).ResX && this.m_resY == ((SizeComboItem)obj).ResY);
        }

        public override int GetHashCode()
        {
            // Only the width is hashed; equal items share it, while 1280 x 800 and 1280 x 1024
            // land on the same hash.
            return m_resX.GetHashCode();
        }

        /// <summary>
        /// Pre používanie v ComboBoxoch
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public int CompareTo(object obj)
        {
            // obj must be a SizeComboItem. Example: 1280 x 800 sorts before 1280 x 1024 because
            // the widths tie and 800 < 1024.
            SizeComboItem other = obj as SizeComboItem;

            if (this.ResX != other.ResX)
                return this.ResX.CompareTo(other.ResX);
            if (this.ResY != other.ResY)
                return this.ResY.CompareTo(other.ResY);
            return 0;
        }

        /// <summary>
        /// Vráti napevno definovaný zoznam veľkostí
        /// </summary>
        /// <returns></returns>
        public static List<SizeComboItem> DefaultSizes()
        {
            // A new list is built on each call, so callers may change it without affecting other
            // callers. Its 13 entries are already in CompareTo order and do not include the -1 x
            // -1 custom entry.
            var sizes = new List<SizeComboItem>
            {
                new SizeComboItem(640, 480), 
                new SizeComboItem(800, 600), 
                new SizeComboItem(1024, 768), 
                new SizeComboItem(1152, 864), 
                new SizeComboItem(1280, 800), 
                new SizeComboItem(1280, 1024), 
                new SizeComboItem(1400, 1050), 
                new SizeComboItem(1440, 900), 
                new SizeComboItem(1600, 1200), 
                new SizeComboItem(1680, 1050), 
                new SizeComboItem(1920, 1200), 
                new SizeComboItem(2048, 1536),  
                new SizeComboItem(2560, 1600), 
            };

            return sizes;
        }
    }
}
