namespace otpnet
{
    /// <summary>
    /// Who a process is on the network: sent to the server when a channel connects.
    /// </summary>
    public class Registration
    {
        public string Domain { get; private set; }
        public string Application { get; private set; }
        public int EmployeeID { get; private set; }

        public Registration(string domain, string application, int employeeID)
        {
            Domain = domain;
            Application = application;
            EmployeeID = employeeID;
        }
    }
}
