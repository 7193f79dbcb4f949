using System.Collections.Generic;

namespace com.intuit.talredex.applications.adg.RESTGateway.FDPDocSvc.Domain
{
    /// <summary>
    /// Grants rights on a document to a user or role; type holds the enum name, USER by default.
    /// </summary>
    public class DocumentPermission
    {
        private List<string> _permissions;

        /// <summary>
        /// Constructor which initializes the the type of the permission id to user.
        /// </summary>
        /// <param name="id">The user id to give the user permission rights.</param>
        public DocumentPermission(string id)
        {
            this.id = id;
            this.type = PermissionType.USER.ToString();
        }

        /// <summary>
        /// Constructor which allows specifiying the type of permission that is assigned to id parameter.
        /// </summary>
        /// <param name="id">The id to give permission rights to.</param>
        /// <param name="permissionType">The type of the id parameter value.</param>
        public DocumentPermission(string id, PermissionType permissionType)
        {
            this.id = id;
            this.type = permissionType.ToString();
        }

        /// <summary>
        /// The id of the entity, userid or roleid.
        /// </summary>
        public string id { get; set; }
        
        /// <summary>
        /// The type of id, user or role.
        /// </summary>
        public string type { get; set; }

        /// <summary>
        /// The minimals AAL available.
        /// </summary>
        public int minAAL { get; set; }

        /// <summary>
        /// The permissions to provide the user or role that is identified by this instance.
        /// </summary>
        public List<string> permissions
        {
            // Read-only list created on first read, so add to it rather than replace it.
            get
            {
                if(_permissions == null)
                {
                    _permissions = new List<string>();
                }

                return _permissions;
            }
        }
    }
}
