/*
 * Shows a semicolon-separated list of underlined items that can only grow through AddItemToList,
 * since typed characters are swallowed. AddItemToList writes RTF directly in front of the closing
 * group and records the trimmed item in m_verifiedItems. When the text gets shorter, OnTextChanged
 * deletes one unrecognised fragment or empty segment at a time. It then drops from m_verifiedItems
 * every item no longer in the text, raising OnItemRemoved for each. m_textBefore holds the
 * previous text so that only shrinking changes trigger this check.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Collections.Specialized;

namespace CommonUIHelper.Controls
{
    /// <summary>
    /// Signature for OnItemRemoved; the string is the trimmed item text that has disappeared from
    /// the box.
    /// </summary>
    public delegate void RemoveVerifiedItemEvent(object sender, string VerifiedItem);

    /// <summary>
    /// RichTextBox that is used to display and enforce data entered in a ; deliminated string collection
    /// </summary>
    public class RichTextBoxList : System.Windows.Forms.RichTextBox
    {
        #region RichTextFormat String Constants
        /// <summary>
        /// Tail that AddItemToList cuts off the current Rtf and then appends again after the new
        /// item.
        /// </summary>
        public const string RTFENDTEXT = "\\par\r\n}\r\n";
        public const string RTFNEWLINE = "\\par\r\n";
        public const string RTFUNDERLINE = "\\ul ";
        /// <summary>
        /// Ends underlining and resets the text colour to the first colour-table entry, so the "; "
        /// separator is drawn plain.
        /// </summary>
        public const string RTFNOUNDERLINE = "\\ulnone\\cf0 ";
        public const string RTFBOLD = "\\b ";
        public const string RTFNOBOLD = "\\b0 ";
        #endregion

        private System.ComponentModel.Container components = null;
        public event RemoveVerifiedItemEvent OnItemRemoved;

        private string m_textBefore = String.Empty;
        /// <summary>
        /// Trimmed items accepted by AddItemToList; OnTextChanged keeps this in step with what is
        /// still visible.
        /// </summary>
        private StringCollection m_verifiedItems = new StringCollection();
        private static char[] m_SeparationChars = new char[]{';'};

        #region Constructors

        /// <summary>
        /// Initialize the RichTextBox
        /// </summary>
        public RichTextBoxList()
        {
        }

        #endregion

        #region Dispose Methods

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if( components != null )
                    components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region RichTextBoEntryControlo Methods

        public void AddItemToList(string itemName)
        {
            string item = itemName.Trim();
            if (item.Length == 0 || m_verifiedItems.Contains(item))
                return;

            // Relies on Rtf ending exactly with RTFENDTEXT; everything before that tail is kept
            // and new content is inserted where the tail was.
            string currentString =
                Rtf.Substring(0, Rtf.Length - RTFENDTEXT.Length);
            if (this.Text.Length > 0)
                currentString += RTFNOUNDERLINE + "; " + RTFUNDERLINE;
            else
                currentString += RTFUNDERLINE;
            // Escapes RTF control characters; backslashes are doubled first so the backslashes
            // added for braces are not doubled again.
            currentString += item.Replace("\\", "\\\\").Replace("{", "\\{").Replace("}", "\\}");
            currentString += RTFENDTEXT;
            Rtf = currentString;
            m_verifiedItems.Add(item);
        }

        #endregion
        #region Event Handlers

        protected override void OnTextChanged(System.EventArgs e)
        {
            //Check for removed items
            if (this.Text.Length < m_textBefore.Length)
            {
                //Verify that the string is in the form <itemName>;(<itemName;>)*
                string[] items = this.Text.Split(m_SeparationChars);
                // Start of the current item in the live text.
                int currentIndex = 0;
                foreach (string item in items)
                {
                    // Items after the first carry the leading space from "; ", so for "a; b" the
                    // split gives " b", which is trimmed to "b" before the lookup.
                    if (item.Length > 0 && !m_verifiedItems.Contains(item.Trim()))
                    {
                        //The item is invalid: remove it
                        if (currentIndex + item.Length < this.Text.Length)
                        {
                            //Don't remove the trailing ;
                            this.SelectionStart = currentIndex;
                            // Selects the item together with the ';' that follows it: in "a; xb;
                            // c", " xb" starts at 2 with length 3, so 4 characters " xb;" go and
                            // "a; c" is left.
                            this.SelectionLength = item.Length + 1;
                        }
                        else if (currentIndex + item.Length == this.Text.Length && currentIndex > 0)
                        {
                            //This is the last item: remove the leading ;
                            this.SelectionStart = currentIndex - 1;
                            // In "a; xb", " xb" ends at 5, which equals the length, so the
                            // selection starts at 1 and ";" plus " xb" is removed, leaving "a".
                            this.SelectionLength = item.Length + 1;
                        }
                        else
                        {
                            // The invalid item starts at 0 and runs to the end, so it is the whole
                            // text and no separator is removed.
                            this.SelectionStart = currentIndex;
                            this.SelectionLength = item.Length;
                        }
                        this.SelectedText = String.Empty;
                        // The removal re-enters OnTextChanged, which checks the remaining text.
                        break;
                    }
                    //Remove "ghost" ; signs
                    else if (item.Length == 0)
                    {
                        // An empty segment comes from a leading ';' or from ";;". In "a;;b" the
                        // empty item is reached at index 2, and that single ';' is deleted, giving
                        // "a;b".
                        this.SelectionStart = currentIndex;
                        this.SelectionLength = 1;
                        this.SelectedText = String.Empty;
                        break;
                    }
                    else
                    {
                        // Moves past the item and its one-character separator to the start of the
                        // next item.
                        currentIndex += item.Length + 1;
                    }
                }
                StringCollection strippedItems = new StringCollection();
                // Guarded because splitting an empty string gives one empty entry; with no text,
                // no items remain and every verified item counts as removed.
                if (this.Text.Length > 0)
                    strippedItems.AddRange(this.Text.Split(m_SeparationChars));
                for (int i = 0; i < strippedItems.Count; i++)
                {
                    strippedItems[i] = strippedItems[i].Trim();
                }
                for (int i = 0; i < m_verifiedItems.Count; i++)
                {
                    if (!strippedItems.Contains(m_verifiedItems[i]))
                    {
                        if (OnItemRemoved != null)
                            OnItemRemoved(this, m_verifiedItems[i]);
                        // The handler runs before removal, so it still sees the item; i-- keeps
                        // the loop from skipping the entry that shifts into slot i.
                        m_verifiedItems.RemoveAt(i--);
                    }
                }
            }
            // Updated on every change, including growth from AddItemToList, so the next deletion
            // is compared with the latest text.
            m_textBefore = this.Text;
            base.OnTextChanged(e);
        }
        /// <summary>
        /// All typed characters are marked handled, so keyboard input cannot insert unverified
        /// text.
        /// </summary>
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            //Override this as the string mustn't change here: use the AddItemToList method!
            e.Handled = true;
        }

        #endregion
    }
}
