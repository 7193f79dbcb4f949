using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
  /// <summary>
  /// Contract for sub-clients attached to tax returns. A sub-client is deleted by its long ID, but
  /// listed by a single Guid tax return ID or by a list of them. AddSubClients adds a batch and
  /// returns nothing, while AddSubClient returns a DTO named as the added record.
  /// </summary>
  public interface ISubClientService
  {
    /// <summary>
    /// Adds sub-client 
    /// </summary>
    /// <param name="subClientDto">SubClientDto</param>
    /// <returns>Added SubClientDto</returns>
    SubClientDto AddSubClient(SubClientDto subClientDto);

    /// <summary>
    /// Adds list of subclients
    /// </summary>
    /// <param name="subClientDtos">List of SubClientDto</param>
    void AddSubClients(List<SubClientDto> subClientDtos);

    /// <summary>
    /// Deletes sub-client
    /// </summary>
    /// <param name="subClientID">SubClientID</param>
    void DeleteSubClient(long subClientID);

    /// <summary>
    /// Retrieves all subclients related to the given taxreturn id.
    /// </summary>
    /// <param name="taxReturnID"> TaxReturnId</param>
    /// <returns>List of SubClientDto</returns>
    List<SubClientDto> GetSubClientsByTaxReturnID(Guid taxReturnID);

    /// <summary>
    /// Retrieves all subclients by taxreturn ids.
    /// </summary>
    /// <param name="taxReturnIDs">List of taxReturnIDs</param>
    /// <returns>List of SubClientDto</returns>
    List<SubClientDto> GetSubClientsByTaxReturnIDs(List<Guid> taxReturnIDs);

    /// <summary>
    /// Updates sub-client
    /// </summary>
    /// <param name="subClientDto">SubClientDto</param>
    void UpdateSubClient(SubClientDto subClientDto);
  }
}
