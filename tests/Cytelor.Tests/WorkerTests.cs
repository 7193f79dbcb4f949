using System;
using System.Net;
using Xunit;

/// <summary>The company's worker process: started by the plug-in, its database brought up to date, its API on the relay.</summary>
[Collection("Cytelor")]
public class WorkerTests
{
    private readonly CytelorSystem system;

    public WorkerTests(CytelorSystem system)
    {
        this.system = system;
    }

    [Fact]
    public void Worker_UpdatesItsDatabase_SignsInOnThePortal_AndServesTheApiOnTheRelay()
    {
        Assert.False(string.IsNullOrEmpty(system.Scalar("SELECT max(fldProgramVersion) FROM tblDBVersion") as string));
        Assert.Contains("Auth Token Renewed", system.Output);
        system.WaitFor(() => system.Output.Contains("Connected to SignalR Hub: " + system.Web.BaseUrl), "the portal's hub");
        using (var web = new WebClient())
        {
            web.Headers["Accept"] = "application/json";
            Assert.Equal("\"hello\"", web.DownloadString(system.ApiUrl));
        }
    }
}
