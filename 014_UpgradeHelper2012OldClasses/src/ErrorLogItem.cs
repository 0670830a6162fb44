/*
 * Carries one error-log entry as a set of get/set properties: the error and its type, an image for
 * the type, category, title and details, the exception message, stack and type, the user and
 * computer, when it was inserted and who last updated it. No property checks or converts its
 * value; every setter stores what it is given.
 */
using System;

namespace UpgradeHelper2012.OldClasses
{
    public class ErrorLogItem
    {
        /// <summary>
        /// Ids start at 0 and strings at null when an item is created without setting them.
        /// </summary>
        private int m_ErrorId;
        private int m_ErrorTypeId;
        /// <summary>
        /// Held by reference only; the item does not create, copy or dispose the image.
        /// </summary>
        private System.Drawing.Image m_ErrorTypeImage;
        private string m_ErrorCategory;
        private string m_Title;
        private string m_Details;
        private string m_ExceptionMessage;
        private string m_ExceptionStack;
        private string m_ExceptionType;
        private string m_UserName;
        private string m_Computer;
        /// <summary>
        /// Stays DateTime.MinValue until set, since a struct field starts at its default.
        /// </summary>
        private DateTime m_InsertDate;
        private string m_LastUpdateBy;

        public int ErrorId
        {
            get { return m_ErrorId; }
            set { m_ErrorId = value; }
        }

        public int ErrorTypeId
        {
            get { return m_ErrorTypeId; }
            set { m_ErrorTypeId = value; }
        }

        public System.Drawing.Image ErrorTypeImage
        {
            get { return m_ErrorTypeImage; }
            set { m_ErrorTypeImage = value; }
        }

        public string ErrorCategory
        {
            get { return m_ErrorCategory; }
            set { m_ErrorCategory = value; }
        }

        public string Title
        {
            get { return m_Title; }
            set { m_Title = value; }
        }

        public string Details
        {
            get { return m_Details; }
            set { m_Details = value; }
        }

        public string ExceptionMessage
        {
            get { return m_ExceptionMessage; }
            set { m_ExceptionMessage = value; }
        }

        public string ExceptionStack
        {
            get { return m_ExceptionStack; }
            set { m_ExceptionStack = value; }
        }

        public string ExceptionType
        {
            get { return m_ExceptionType; }
            set { m_ExceptionType = value; }
        }

        public string UserName
        {
            get { return m_UserName; }
            set { m_UserName = value; }
        }

        public string Computer
        {
            get { return m_Computer; }
            set { m_Computer = value; }
        }

        public DateTime InsertDate
        {
            get { return m_InsertDate; }
            set { m_InsertDate = value; }
        }

        public string LastUpdateBy
        {
            get { return m_LastUpdateBy; }
            set { m_LastUpdateBy = value; }
        }
    }
}
