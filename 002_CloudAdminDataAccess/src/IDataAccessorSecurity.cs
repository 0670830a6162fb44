/*
 * Security lookups that resolve assigned group Guids from identity references or a username, plus
 * a list of usernames.
 */
using System;
using System.Collections.Generic;
using System.Security.Principal;

namespace CloudAdminDataAccess {
    public interface IDataAccessorSecurity {
        List<Guid>  GetAllAssignedGroupsForSids         (IdentityReferenceCollection sids);
        List<Guid>  GetAllAssignedGroupsForUsername     (string username);
        List<string> UserGetSingleUsernames();
    }
}
