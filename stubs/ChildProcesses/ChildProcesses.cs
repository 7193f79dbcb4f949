// Stand-in for the ChildProcesses library (not served): a parent process starts child processes and
// each side calls the other through a WCF contract of its own choosing (net.tcp on 127.0.0.1; the
// library used named pipes, which Mono lacks). The parent tells the child, through two environment
// variables, where to register; the child opens its own service, registers it with the parent, and
// from then on each side holds a channel to the other. The parent reports ChannelAvailable and
// ProccessEnded; the child ends (ShuttingDown) when the parent process is gone.
using System;
using System.Diagnostics;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Threading;

namespace ChildProcesses
{
    public enum ProcessStateChangedEnum
    {
        ShuttingDown,
        ChannelAvailable,
        ErrorOccured,
        ProccessEnded
    }

    public class ProcessStateChangedEventArgs : EventArgs
    {
        public ProcessStateChangedEnum Action { get; set; }
        public ChildProcess ChildProcess { get; set; }
        public string Data { get; set; }
    }

    public delegate void ProcessStateChangedEventHandler(object sender, ProcessStateChangedEventArgs e);

    /// <summary>Base of the service a child offers its parent.</summary>
    public abstract class ParentChildIpc { }

    /// <summary>Base of the service a parent offers its children.</summary>
    public abstract class ChildParentIpc { }

    /// <summary>A started child: its process and the channel to its service.</summary>
    public class ChildProcess
    {
        public Process Process { get; internal set; }
        public object ParentChildIpc { get; internal set; }
    }

    [ServiceContract]
    internal interface IChildRegistration
    {
        [OperationContract]
        void Register(int processId, string address);
    }

    internal static class Ipc
    {
        public const string ParentVariable = "CHILDPROCESSES_PARENT";
        public const string ParentIdVariable = "CHILDPROCESSES_PARENT_PID";

        /// <summary>
        /// net.tcp without its transaction-flow element: Mono's opens a TransactionScope on the thread that opens a
        /// channel or host and never ends it, and the worker's SQL on that thread would then enlist in it.
        /// </summary>
        public static Binding Binding()
        {
            var binding = new NetTcpBinding(SecurityMode.None);
            binding.SendTimeout = binding.ReceiveTimeout = TimeSpan.FromMinutes(10);
            binding.MaxReceivedMessageSize = int.MaxValue;
            binding.ReaderQuotas = System.Xml.XmlDictionaryReaderQuotas.Max;
            var custom = new CustomBinding(binding);
            custom.Elements.Remove<TransactionFlowBindingElement>();
            return custom;
        }

        public static string FreeAddress(string path)
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            var port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return "net.tcp://127.0.0.1:" + port + "/" + path;
        }

        public static ServiceHost Host(Type service, Type contract, string address)
        {
            var host = new ServiceHost(service, new Uri(address));
            host.AddServiceEndpoint(contract, Binding(), address);
            host.Open();
            return host;
        }

        public static object Channel(Type contract, string address)
        {
            var factory = Activator.CreateInstance(typeof(ChannelFactory<>).MakeGenericType(contract), Binding(), new EndpointAddress(address));
            return factory.GetType().GetMethod("CreateChannel", Type.EmptyTypes).Invoke(factory, null);
        }
    }

    /// <summary>The parent's side: starts children and receives their calls.</summary>
    public abstract class ChildProcessManager
    {
        private readonly object sync = new object();
        private ServiceHost parentHost, registrationHost;
        private string parentAddress, registrationAddress;
        private readonly System.Collections.Generic.Dictionary<int, ChildProcess> children = new System.Collections.Generic.Dictionary<int, ChildProcess>();

        public event ProcessStateChangedEventHandler ProcessStateChanged;

        protected abstract Type GetChildParentIpcType();
        protected abstract Type GetIChildParentIpcType();
        protected abstract Type GetIParentChildIpcType();

        public void StartChildProcess(ProcessStartInfo startInfo, ChildProcess child)
        {
            lock (sync)
            {
                if (parentHost == null)
                {
                    parentAddress = Ipc.FreeAddress("parent");
                    parentHost = Ipc.Host(GetChildParentIpcType(), GetIChildParentIpcType(), parentAddress);
                    registrationAddress = Ipc.FreeAddress("register");
                    registrationHost = new ServiceHost(new Registration(this), new Uri(registrationAddress));
                    registrationHost.AddServiceEndpoint(typeof(IChildRegistration), Ipc.Binding(), registrationAddress);
                    registrationHost.Open();
                }
            }
            startInfo.EnvironmentVariables[Ipc.ParentVariable] = parentAddress + "|" + registrationAddress;
            startInfo.EnvironmentVariables[Ipc.ParentIdVariable] = Process.GetCurrentProcess().Id.ToString();
            var process = new Process { StartInfo = startInfo, EnableRaisingEvents = true };
            process.Exited += (s, e) => Raise(ProcessStateChangedEnum.ProccessEnded, child, "Exit code " + process.ExitCode);
            child.Process = process;
            lock (sync)
            {
                process.Start();
                children[process.Id] = child;
            }
        }

        private void Registered(int processId, string address)
        {
            ChildProcess child;
            lock (sync)
                if (!children.TryGetValue(processId, out child)) return;
            try
            {
                child.ParentChildIpc = Ipc.Channel(GetIParentChildIpcType(), address);
            }
            catch (Exception ex)
            {
                Raise(ProcessStateChangedEnum.ErrorOccured, child, ex.ToString());
                return;
            }
            ThreadPool.QueueUserWorkItem(_ => Raise(ProcessStateChangedEnum.ChannelAvailable, child, address));
        }

        private void Raise(ProcessStateChangedEnum action, ChildProcess child, string data)
        {
            var handler = ProcessStateChanged;
            if (handler != null)
                handler(this, new ProcessStateChangedEventArgs { Action = action, ChildProcess = child, Data = data });
        }

        [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple)]
        private class Registration : IChildRegistration
        {
            private readonly ChildProcessManager manager;

            public Registration(ChildProcessManager manager)
            {
                this.manager = manager;
            }

            public void Register(int processId, string address)
            {
                manager.Registered(processId, address);
            }
        }
    }

    /// <summary>The child's side: offers its service to the parent and holds the channel to the parent's.</summary>
    public abstract class ChildProcessInstance
    {
        private ServiceHost host;
        private Process parent;

        public event ProcessStateChangedEventHandler ProcessStateChanged;

        protected abstract Type GetIChildParentIpcType();
        protected abstract Type GetParentChildIpcType();

        public bool ShutdownOnParentExit { get; set; }
        public bool Shutdown { get; private set; }
        public bool IpcChannelAvailable { get; private set; }
        public object ChildParentIpc { get; private set; }
        public Process CurrentProcess { get { return Process.GetCurrentProcess(); } }

        protected ChildProcessInstance()
        {
            var parentInfo = Environment.GetEnvironmentVariable(Ipc.ParentVariable);
            if (string.IsNullOrEmpty(parentInfo))
            {
                // Not started by a parent: nothing to serve.
                Shutdown = true;
                return;
            }
            ThreadPool.QueueUserWorkItem(_ => Connect(parentInfo.Split('|')));
        }

        private void Connect(string[] addresses)
        {
            try
            {
                parent = Process.GetProcessById(int.Parse(Environment.GetEnvironmentVariable(Ipc.ParentIdVariable)));
                new Thread(WatchParent) { IsBackground = true, Name = "ChildProcesses.WatchParent" }.Start();
                var type = GetParentChildIpcType();
                var contract = Array.Find(type.GetInterfaces(), i => i.IsDefined(typeof(ServiceContractAttribute), false));
                var address = Ipc.FreeAddress("child");
                host = Ipc.Host(type, contract, address);
                ChildParentIpc = Ipc.Channel(GetIChildParentIpcType(), addresses[0]);
                var registration = new ChannelFactory<IChildRegistration>(Ipc.Binding(), new EndpointAddress(addresses[1])).CreateChannel();
                registration.Register(CurrentProcess.Id, address);
                IpcChannelAvailable = true;
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex);
                Stop();
            }
        }

        private void WatchParent()
        {
            while (!Shutdown)
            {
                bool gone;
                try { gone = parent.HasExited; }
                catch (Exception) { gone = true; }
                if (gone && ShutdownOnParentExit)
                {
                    Stop();
                    return;
                }
                Thread.Sleep(1000);
            }
        }

        private void Stop()
        {
            Shutdown = true;
            var handler = ProcessStateChanged;
            if (handler != null)
                handler(this, new ProcessStateChangedEventArgs { Action = ProcessStateChangedEnum.ShuttingDown });
        }
    }
}
