/*
 * Carries a user's Guid Id, name, domain and SID as public fields. The constructor assigns all
 * four, replacing the empty defaults.
 */
using System;

namespace UpgradeHelper2012
{
    public class MigrationUser
    {
        public Guid Id = Guid.Empty;
        public string Name = string.Empty;
        public string Domain = string.Empty;
        public string Sid = string.Empty;

        public MigrationUser(Guid id, string name, string _domain, string sid)
        {
            Id = id;
            Name = name;
            Domain = _domain;
            Sid = sid;
        }
    }
}
