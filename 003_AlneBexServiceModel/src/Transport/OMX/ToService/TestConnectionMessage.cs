/*
 * Service requests about connection status: a batch check over a list of employee ids, a single
 * test by exchange employee id, and a single check for the home load. Each is answered by the
 * Return message with the matching label.
 */
using System;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Transport.OMX.ToService
{
    [Serializable]
    [MessageLabel("GetEmployeesStatusConnectionToExchangeMessage")]
    public class GetEmployeesStatusConnectionToExchangeMessage
    {
        public List<int> EmployeeIDs { get; set; }
    }

    [Serializable]
    [MessageLabel("TestEmployeeConnectionToExchangeMessage")]
    public class TestEmployeeConnectionToExchangeMessage
    {
        public int ExchangeEmployeeID { get; set; }
    }    

    [Serializable]
    [MessageLabel("GetSpecficEmployeeStatusConnectionToExchangeForHomeLoadMessage")]
    public class GetSpecficEmployeeStatusConnectionToExchangeForHomeLoadMessage
    {
        public int EmployeeID { get; set; }
    }   
}
