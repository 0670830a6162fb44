// Stand-in for System.Management.Automation (Windows PowerShell 5.1), which no registry serves for .NET Framework under
// Mono: the property-bag objects and the errors that a remote pipeline returns.
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Security;

namespace System.Management.Automation
{
    public class PSObject
    {
        private readonly PSMemberInfoCollection<PSPropertyInfo> m_properties = new PSMemberInfoCollection<PSPropertyInfo>();

        public PSObject() { }

        public PSObject(object obj)
        {
            BaseObject = obj is PSObject ps ? ps.BaseObject : obj;
        }

        /// <summary>Nothing for a custom object that is only a bag of note properties.</summary>
        public object BaseObject { get; }

        public PSMemberInfoCollection<PSPropertyInfo> Properties => m_properties;

        public override string ToString()
        {
            if (BaseObject is IEnumerable list && !(BaseObject is string))
                return string.Join(" ", list.Cast<object>());
            if (BaseObject != null) return BaseObject.ToString();
            return "@{" + string.Join("; ", m_properties.Select(p => p.Name + "=" + p.Value)) + "}";
        }
    }

    public abstract class PSPropertyInfo
    {
        public string Name { get; protected set; }
        public abstract object Value { get; set; }
        public abstract string TypeNameOfValue { get; }
    }

    public class PSNoteProperty : PSPropertyInfo
    {
        public PSNoteProperty(string name, object value)
        {
            Name = name;
            Value = value;
        }

        public override object Value { get; set; }

        public override string TypeNameOfValue => Value == null ? "System.Object" : Value.GetType().FullName;
    }

    public class PSMemberInfoCollection<T> : IEnumerable<T> where T : PSPropertyInfo
    {
        private readonly List<T> m_items = new List<T>();

        /// <summary>Case-insensitive, as in PowerShell; Nothing when the object has no such member.</summary>
        public T this[string name] => m_items.FirstOrDefault(m => string.Equals(m.Name, name, StringComparison.OrdinalIgnoreCase));

        public void Add(T member)
        {
            m_items.RemoveAll(m => string.Equals(m.Name, member.Name, StringComparison.OrdinalIgnoreCase));
            m_items.Add(member);
        }

        public IEnumerator<T> GetEnumerator() => m_items.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => m_items.GetEnumerator();
    }

    public sealed class PSCredential
    {
        public PSCredential(string userName, SecureString password)
        {
            UserName = userName;
            Password = password;
        }

        public string UserName { get; }
        public SecureString Password { get; }

        public NetworkCredential GetNetworkCredential() => new NetworkCredential(UserName, Password);
    }

    public class ErrorRecord
    {
        public ErrorRecord(Exception exception, string errorId, object targetObject)
        {
            Exception = exception;
            FullyQualifiedErrorId = errorId;
            TargetObject = targetObject;
        }

        public Exception Exception { get; }
        public string FullyQualifiedErrorId { get; }
        public object TargetObject { get; }

        public override string ToString() => Exception.Message;
    }

    public class RuntimeException : Exception
    {
        private ErrorRecord m_errorRecord;

        public RuntimeException(string message) : base(message) { }

        public RuntimeException(string message, Exception innerException, ErrorRecord errorRecord) : base(message, innerException)
        {
            m_errorRecord = errorRecord;
        }

        public virtual ErrorRecord ErrorRecord => m_errorRecord ?? (m_errorRecord = new ErrorRecord(this, GetType().Name, null));
    }

    /// <summary>A failure of the remote pipeline, raised by PowerShell.Invoke.</summary>
    public class RemoteException : RuntimeException
    {
        public RemoteException(string message, ErrorRecord errorRecord) : base(message, null, errorRecord) { }
    }

    public class PSRemotingTransportException : RuntimeException
    {
        public PSRemotingTransportException(string message) : base(message) { }
    }

    public class InvalidRunspacePoolStateException : Exception
    {
        public InvalidRunspacePoolStateException(string message) : base(message) { }
    }
}
