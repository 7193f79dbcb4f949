/*
 * Lets a role expose its linked TaxEntity items; the property has only a getter, but the
 * collection itself allows adding and removing.
 */
using System.Collections.Generic;

namespace PortalServiceModel.Classes
{
    public interface IEntityRole
    {
        ICollection<TaxEntity> TaxEntities { get; }
    }
}
