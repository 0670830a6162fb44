namespace PlugInRDP.RDPControl
{
    using System;

    /// <summary>
    /// Represents a device attached to the client computer.
    /// </summary>
    public class RdpDevice
    {
        private string m_name;
        private bool m_redirect;
        /// <summary>
        /// The plain constructor uses -1 here, which lies outside any zero-based position in the
        /// control's device list.
        /// </summary>
        private int m_index;
        private string m_description;
        private string m_instanceId;

        /// <summary>
        /// Initializes a new instance of the RdpDevice class.
        /// </summary>
        public RdpDevice()
        {
            // Empty strings rather than null, so Name, Description and InstanceId can be read
            // without a null check.
            this.InitRdpDevice(string.Empty, string.Empty, string.Empty, false, -1);
        }

        /// <summary>
        /// Initializes a new instance of the RdpDevice class.
        /// </summary>
        /// <param name="name">Name of the Plug and Play device.</param>
        /// <param name="description">Description of the Plug and Play device.</param>
        /// <param name="instanceId">Instance ID of the Plug and Play device.</param>
        /// <param name="redirect">Specifies whether to redirect the Plug and Play device to the remote session.</param>
        /// <param name="index">Index value of the Plug and Play device.</param>
        public RdpDevice(string name, string description, string instanceId, bool redirect, int index)
        {
            this.InitRdpDevice(name, description, instanceId, redirect, index);
        }

        /// <summary>
        /// Initializes a new instance of the RdpDevice class.
        /// </summary>
        /// <param name="device">Instance of an attached IMsRdpDevice.</param>
        /// <param name="index">Index of this Plug and Play device.</param>
        public RdpDevice(MSTSCLib.IMsRdpDevice device, int index)
        {
            // The device's values are read once, at construction time. Later changes on the
            // control's device object are not seen here.
            this.InitRdpDevice(device, index);
        }

        /// <summary>
        /// Initialize RdpDevice object.
        /// </summary>
        /// <param name="name">Name of the Plug and Play device.</param>
        /// <param name="description">Description of the Plug and Play device.</param>
        /// <param name="instanceId">Instance ID of the Plug and Play device.</param>
        /// <param name="redirect">Specifies whether to redirect the Plug and Play device to the remote session.</param>
        /// <param name="index">Index value of the Plug and Play device.</param>
        private void InitRdpDevice(string name, string description, string instanceId, bool redirect, int index)
        {
            this.m_name = name;
            this.m_description = description;
            this.m_instanceId = instanceId; ;
            this.m_redirect = redirect;
            this.m_index = index;
        }

        /// <summary>
        /// Initialize RdpDevice object.
        /// </summary>
        /// <param name="device">Instance of an attached IMsRdpDevice.</param>
        /// <param name="index">Index of this Plug and Play device.</param>
        private void InitRdpDevice(MSTSCLib.IMsRdpDevice device, int index)
        {
            this.m_name = device.FriendlyName;
            this.m_description = device.DeviceDescription;
            this.m_instanceId = device.DeviceInstanceId;
            // This is a snapshot of the redirection state. Setting Redirect afterwards only
            // changes this object, not the control's device.
            this.m_redirect = device.RedirectionState;
            // The index comes from the caller, not from the device, so it must match the device's
            // position in the list the caller enumerated.
            this.m_index = index;
        }

        /// <summary>
        /// Gets or sets the name of the Plug and Play device.
        /// </summary>
        public string Name
        {
            get { return m_name; }
            set { m_name = value; }
        }

        /// <summary>
        /// Gets or sets value indicating whether to redirect the Plug and Play device to the remote session.
        /// </summary>
        public bool Redirect
        {
            get { return m_redirect; }
            set { m_redirect = value; }
        }

        /// <summary>
        /// Gets or sets the index of the Plug and Play device.
        /// </summary>
        public int Index
        {
            get { return m_index; }
            set { m_index = value; }
        }

        /// <summary>
        /// Gets or sets the description of the Plug and Play device.
        /// </summary>
        public string Description
        {
            get { return m_description; }
            set { m_description = value; }
        }

        /// <summary>
        /// Gets or sets the instance id of the Plug and Play device.
        /// </summary>
        public string InstanceId
        {
            get { return m_instanceId; }
            set { m_instanceId = value; }
        }
    }
}
