// The desktop program's part for 021 PrintToOTP: the per-user settings it reads (HKCU\Software\Dormetro\SecAttr): its
// SQL server (the set-up's stand-in on 14330), the signed-in employee and the contact open in the desktop program (Kim
// Lane and Acme Ltd of sample.sql, looked up by name), and otpnet on this machine.
//   csharp -r:System.Data examples/PrintToOTP/settings.csx
using System.Data.SqlClient;

var db = new SqlConnection("Data Source=127.0.0.1,14330;Initial Catalog=PelriNorPro;User ID=sa;Password=sa");
db.Open();
var employee = new SqlCommand("SELECT MAX(fldEmployeeID) FROM tblEmployees WHERE fldFirstName = @first AND fldLastName = @last", db);
employee.Parameters.AddRange(new[] { new SqlParameter("@first", "Kim"), new SqlParameter("@last", "Lane") });
var contact = new SqlCommand("SELECT MAX(fldContactID) FROM tblContacts WHERE fldCompanyName = @name", db);
contact.Parameters.AddRange(new[] { new SqlParameter("@name", "Acme Ltd") });

var k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"Software\Dormetro\SecAttr");
k.SetValue("SQLServer", "127.0.0.1,14330");
k.SetValue("Instance", "");
k.SetValue("Database", "PelriNorPro");
k.SetValue("SQLUser", "sa");
k.SetValue("SQLPass", "sa");
k.SetValue("EmployeeID", Convert.ToInt32(employee.ExecuteScalar()));
k.SetValue("CurrentContactID", Convert.ToInt32(contact.ExecuteScalar()));
k.SetValue("otpnetServer", "127.0.0.1");
Console.WriteLine("EmployeeID " + k.GetValue("EmployeeID") + ", CurrentContactID " + k.GetValue("CurrentContactID"));
k.Close();
db.Close();
