using System;
using System.IO;
using System.IO.Pipes;
using System.ServiceProcess;
using System.Threading;
using Xunit;

namespace ServiceHost.Tests
{
    public class HelperTests
    {
        private class RecordingService : ServiceBase
        {
            public readonly ManualResetEvent Started = new ManualResetEvent(false);
            public bool Stopped;
            protected override void OnStart(string[] args) { Started.Set(); }
            protected override void OnStop() { Stopped = true; }
        }

        [Fact]
        public void Run_StartsEachService_WaitsForInput_ThenStopsEach()
        {
            var services = new[] { new RecordingService(), new RecordingService() };
            var oldIn = Console.In;
            using (var pipe = new AnonymousPipeServerStream(PipeDirection.Out))
            using (var client = new AnonymousPipeClientStream(PipeDirection.In, pipe.ClientSafePipeHandle))
            {
                Console.SetIn(new StreamReader(client));
                try
                {
                    var run = new Thread(() => HexMaster.Helper.Run(services));
                    run.Start();
                    Assert.True(services[1].Started.WaitOne(5000));
                    Assert.False(run.Join(500));
                    Assert.False(services[0].Stopped);

                    pipe.WriteByte((byte)'q');
                    pipe.Flush();
                    Assert.True(run.Join(5000));
                    Assert.True(services[0].Stopped && services[1].Stopped);
                }
                finally
                {
                    Console.SetIn(oldIn);
                }
            }
        }
    }
}
