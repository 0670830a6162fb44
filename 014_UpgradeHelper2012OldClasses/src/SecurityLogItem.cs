using System;

namespace UpgradeHelper2012.OldClasses
{
	

	/// <summary>
	/// Represents an item in the security log
	/// </summary>
	public class SecurityLogItem
	{

        private int m_Id;

        public int Id
        {
            get { return m_Id; }
            set { m_Id = value; }
        }

        private bool m_Successfull;

        public bool Successfull
        {
            get { return m_Successfull; }
            set { m_Successfull = value; }
        }

        public int Successfull2
        {
            get { return Convert.ToInt32(m_Successfull); }
        }
		
		private string m_Username;

        public string Username
        {
            get { return m_Username; }
            set { m_Username = value; }
        }

        private int m_ActionType;

        public int ActionType
        {
            get { return m_ActionType; }
            set { m_ActionType = value; }
        }

        private DateTime m_InsertDate;

        public DateTime InsertDate
        {
            get { return m_InsertDate; }
            set { m_InsertDate = value; }
        }
		
		private string m_Computername;

		public string Computername
		{
			get { return m_Computername; }
			set { m_Computername = value; }
		}
    }
}
