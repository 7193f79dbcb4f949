/*
 * Management window that connects to the management service over net.tcp and subscribes for its
 * callbacks. It shows the service's SQL configurations in a bound list, lets the user add, delete,
 * import, export and save them, and lets the user start, stop or restart the service. UDP
 * discovery announcements for the management endpoint disable the panel when the service goes
 * offline and rebuild the client when it comes back. The Service field is shared and is replaced
 * by CreateClientService, which can be reached from the UI thread, the fault handler,
 * announcements and background tasks through SafetyNet. Configuration loads run on background
 * tasks and marshal every collection change onto the dispatcher.
 */
using cytelor.ManagementContract;
using cytelor.Server.ManagementWindow;
using cytelor.Server.ManagementWindow.Properties;
using ServiceRegistryHelper;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Discovery;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;

namespace cytelor.Server.Manager
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        /// <summary>
        /// Has a single slot, so only one LoadConfigurations runs at a time. Without it, two
        /// overlapping loads could clear and refill the collection interleaved and leave duplicate
        /// entries.
        /// </summary>
        Semaphore loadingSem = new Semaphore(1, 1); //protect against sync issues with loading
        /// <summary>
        /// Replaced by InstantiateService and set to null by an offline announcement. Background
        /// calls fetch it through SafetyNet, which reopens it first when needed.
        /// </summary>
        ManagementServiceClient Service;
        ManagementServiceCallback callback;
        /// <summary>
        /// Becomes the list's ItemsSource in Window_Loaded, so code running off the UI thread
        /// changes it only inside Dispatcher.Invoke.
        /// </summary>
        ObservableCollection<SQLConfig> collection = new ObservableCollection<SQLConfig>();
        ServiceHost serviceAnnouncementHost;
        AnnouncementService serviceAnnouncement;

        public MainWindow()
        {
            InitializeComponent();
            // A single callback object is passed to every client through InstanceContext, so these
            // handlers are attached only once, however many times the client is rebuilt.
            callback = new ManagementServiceCallback();
            callback.LoggedEvent += callback_Logged;
            callback.StatusChangedEvent += callback_StatusChangedEvent;

            serviceAnnouncement = new AnnouncementService();
            serviceAnnouncement.OnlineAnnouncementReceived +=
                new EventHandler<AnnouncementEventArgs>(serviceAnnouncement_OnlineAnnouncementReceived);
            serviceAnnouncement.OfflineAnnouncementReceived +=
                new
                EventHandler<AnnouncementEventArgs>(serviceAnnouncement_OfflineAnnouncementReceived);

            // The announcement listener is opened in the constructor, so online and offline
            // notices are handled before the window has even loaded.
            OpenAnnoucementsService();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            //pull in saved window size and location
            var xy = Settings.Default.WindowXY;
            var wh = Settings.Default.WindowWH;
            // Zero stands for "never saved", because the setting defaults to "0, 0". A window that
            // was really saved at X = 0 therefore keeps the XAML position for that axis.
            if (xy.X != 0)
                Left = xy.X;
            if (xy.Y != 0)
                Top = xy.Y;
            if (wh.Width != 0)
                Width = wh.Width;
            if (wh.Height != 0)
                Height = wh.Height;
            // The list is bound before connecting, so the load started by a successful connection
            // fills the visible list.
            cytelorConfigs.ItemsSource = collection;

            CreateClientService();
        }

        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            //save window size and location
            System.Drawing.Point xy = new System.Drawing.Point((int)Left, (int)Top);
            // The int casts truncate, so a Width of 812.6 is stored as 812.
            System.Drawing.Size wh = new System.Drawing.Size((int)Width, (int)Height);
            Settings.Default.WindowXY = xy;
            Settings.Default.WindowWH = wh;
            Settings.Default.Save();
        }

        /// <summary>
        /// Can be called from any thread. Dispatcher.Invoke blocks the caller until the line has
        /// been appended on the UI thread.
        /// </summary>
        private void LogMessage(string message, string error = "")
        {
            Dispatcher.Invoke(() =>
            {
                // The view follows new lines only if the caret is on or after the start of the
                // last line, so a user reading older output is not moved. For empty text,
                // LastIndexOf returns -1, so the check is true.
                bool wasScrolledToEnd = txtDebug.SelectionStart >= txtDebug.Text.LastIndexOf(Environment.NewLine);
                try
                {
                    if (txtDebug.Text.Length > 0)
                        txtDebug.AppendText(Environment.NewLine);
                    txtDebug.AppendText($"[{ DateTime.Now.ToString("yyyy-MM-dd HH:mm:sssf") }] {message}{error}");
                }
                catch (OutOfMemoryException)
                {
                    // If appending throws OutOfMemoryException, the whole log is replaced by just
                    // the new entry.
                    txtDebug.Text = $"[{ DateTime.Now.ToString("yyyy-MM-dd HH:mm:sssf") }] {message}{error}";
                }

                if (wasScrolledToEnd)
                {
                    txtDebug.ScrollToEnd();
                    txtDebug.SelectionLength = 0;
                    txtDebug.SelectionStart = txtDebug.Text.Length;
                }
            });
        }
        
        /// <summary>
        /// Rebuilds the client, then tests it with a round trip. On success it subscribes for
        /// callbacks and reloads the configurations on a background task. On failure it disables
        /// the control panel.
        /// </summary>
        private void CreateClientService()
        {
            InstantiateService();
            Action Success = () =>
            {
                LogMessage("Connected to service");
                // The subscription is made here because ConnectionWorks unsubscribes at the end of
                // its test.
                Service.Subscribe();
                Task.Factory.StartNew(() => LoadConfigurations());
            };
            Action Fail = () =>
            {
                LogMessage("Could not communicate with cytelor service");
                // BeginInvoke is used because this path can run off the UI thread, for example
                // from a fault or from SafetyNet.
                this.Dispatcher.BeginInvoke(new Action(() =>
                {
                    ControlPanelGrid.IsEnabled = false;
                }));
            };
            if (ConnectionWorks())
            {
                Success();
            }
            else
            {
                Fail();
            }
        }

        public void InstantiateService(string ipaddress = null)
        {
            NetTcpBinding binding = new NetTcpBinding();
            // All four timeouts are set to 10 hours.
            TimeSpan timeout = new TimeSpan(10, 0, 0);
            binding.OpenTimeout = timeout;
            binding.CloseTimeout = timeout;
            binding.SendTimeout = timeout;
            binding.ReceiveTimeout = timeout;
            binding.Security.Mode = SecurityMode.Transport;
            binding.Security.Message.ClientCredentialType = MessageCredentialType.None;
            EndpointAddress endpoint = new EndpointAddress(WCFUris.ManagementServiceURI(ipaddress));
            // Before the old client is replaced, its Faulted handler is removed so that a fault on
            // it cannot start another rebuild. It is then unsubscribed through
            // ExtensionMethods.Wait with limit 2, and any error is ignored.
            if (Service != null)
            {
                Service.ChannelFactory.Faulted -= ChannelFactory_Faulted;
                Action a = () => { try { Service.Unsubscribe(); } catch { } };
                ExtensionMethods.Wait(a, 2, false);
            }
            Service = new ManagementServiceClient(new InstanceContext(callback), binding, endpoint);
            Service.ChannelFactory.Faulted += ChannelFactory_Faulted;
        }

        public bool ConnectionWorks()
        {
            // A Subscribe and Unsubscribe pair checks that calls really reach the service, and
            // leaves no subscription behind.
            Func<bool> b = () =>
            {
                try
                {
                    Service.Subscribe();
                    bool result = Service.Unsubscribe();
                    return result;
                }
                catch (Exception ex)
                {
                    LogMessage($"Could not connect: {ex.ToString()}");
                    // The exception is rethrown after logging, so ExtensionMethods.Wait sees the
                    // failure.
                    throw;
                }
            };
            try
            {
                // Returns false when Wait reports false or throws TimeoutException. Any other
                // exception goes on to the caller.
                if (!ExtensionMethods.Wait(b, 5, true))
                    return false;
            }
            catch (TimeoutException)
            {
                LogMessage($"Timeout expired for connection test.");
                return false;
            }
            return true;
        }

        private void ChannelFactory_Faulted(object sender, EventArgs e)
        {
            // A faulted channel factory leads to a full rebuild and reconnection test.
            CreateClientService();
        }

        private void OpenAnnoucementsService()
        {
            serviceAnnouncementHost = new ServiceHost(serviceAnnouncement);
            // Listens for UDP discovery announcements and passes them to the handlers attached in
            // the constructor.
            serviceAnnouncementHost.AddServiceEndpoint(new UdpAnnouncementEndpoint());
            serviceAnnouncementHost.Open();
        }

        private void serviceAnnouncement_OfflineAnnouncementReceived(object sender,
             AnnouncementEventArgs e)
        {
            string displayName = e.EndpointDiscoveryMetadata.Address.Uri.ToString();
            // Only announcements whose address contains "ManagementService" and not "mex" count,
            // so metadata endpoints are ignored.
            if (displayName.Contains("ManagementService") && !displayName.Contains("mex"))
            {
                ControlPanelGrid.IsEnabled = false;
                if (Service != null && Service.State == CommunicationState.Opened)
                {
                    try
                    {
                        Service.Close();
                    }
                    catch { }                   
                }
                // The next online announcement, or the Reconnect button, creates a new client
                // through CreateClientService.
                Service = null;
            }
        }

        private void serviceAnnouncement_OnlineAnnouncementReceived(object sender,
             AnnouncementEventArgs e)
        {
            string displayName = e.EndpointDiscoveryMetadata.Address.Uri.ToString();
            if (displayName.Contains("ManagementService") && !displayName.Contains("mex"))
            {
                ControlPanelGrid.IsEnabled = true;
                CreateClientService();
            }
        }

        /// <summary>
        /// Runs on a background task. It clears the list, fetches the configurations, adds them one
        /// at a time on the UI thread, then enables the panel and selects the first entry. The
        /// semaphore is released in finally, so a failed fetch does not block later loads.
        /// </summary>
        void LoadConfigurations()
        {
            try
            {
                loadingSem.WaitOne();
                Dispatcher.Invoke(() =>
                {
                    collection.Clear();
                });
                // .Result blocks this background thread until the service call finishes. A failure
                // shows up here as an AggregateException, after the finally block has run.
                var list = SafetyNet(Service).GetSqlConfigurations().Result;
                foreach (var itm in list)
                {
                    Dispatcher.Invoke(() =>
                    {
                        collection.Add(itm);
                    });
                }

                Dispatcher.Invoke(() =>
                {
                    ControlPanelGrid.IsEnabled = true;
                    cytelorConfigs.SelectedIndex = 0;
                });
                LogMessage("Configurations Loaded.");
            }
            finally
            {
                loadingSem.Release();
            }
        }

        /// <summary>
        /// If the given client is not Opened, it calls CreateClientService and returns the current
        /// Service field rather than the argument. A successful rebuild also queues its own
        /// LoadConfigurations.
        /// </summary>
        ManagementServiceClient SafetyNet(ManagementServiceClient client)
        {
            if (client.State != CommunicationState.Opened)
            {
                CreateClientService();
            }
            return Service;
        }

        private void btnImport_Click(object sender, RoutedEventArgs e)
        {
            Microsoft.Win32.OpenFileDialog ofd = new Microsoft.Win32.OpenFileDialog();
            ofd.DefaultExt = ".xml";
            ofd.CheckFileExists = true;
            ofd.CheckPathExists = true;
            ofd.Filter = "XML | *.xml";
            ofd.Multiselect = false;
            bool? isok = ofd.ShowDialog();
            if (isok ?? false)
            {
                try
                {
                    // The file is read on the UI thread. A read or parse error is caught below and
                    // logged, and nothing is sent.
                    SQLConfig[] configs = Serializer.LoadXML<SQLConfig[]>(ofd.FileName);
                    var importTask = Task.Factory.StartNew(() => {
                        SafetyNet(Service).SetSqlConfigurations(configs.ToList());
                    });
                    // If the import faults, this logs it and sends the current list back to
                    // restore the server. The next continuation has no options, so the reload runs
                    // whether this one ran or was cancelled. The last step logs success only when
                    // the reload completed and the import itself did not fault.
                    importTask.ContinueWith(x => {
                        LogMessage("Configuration import failed");
                        SafetyNet(Service).SetSqlConfigurations(collection.ToList());
                    }, TaskContinuationOptions.OnlyOnFaulted).ContinueWith(x => {
                        LoadConfigurations();
                    }).ContinueWith(x => {
                        if (!importTask.IsFaulted)
                            LogMessage("Configuration Successfully imported");
                    }, TaskContinuationOptions.OnlyOnRanToCompletion);                    
                }
                catch (Exception ex)
                {
                    LogMessage(ex.ToString());
                }
            }
        }

        private void btnExport_Click(object sender, RoutedEventArgs e)
        {
            Microsoft.Win32.SaveFileDialog sfd = new Microsoft.Win32.SaveFileDialog();
            sfd.AddExtension = true;
            sfd.DefaultExt = ".xml";
            sfd.CreatePrompt = true;
            sfd.Filter = "XML | *.xml";
            sfd.ValidateNames = true;
            bool? IsOk = sfd.ShowDialog();
            if (IsOk ?? false)
            {
                // Exports the list as it is shown, including edits that have not been saved to the
                // service.
                SQLConfig[] ar = collection.ToArray();
                ar.SaveXML(sfd.FileName);
            }
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // Any configuration with an empty display name blocks the save, and the first such
            // entry is selected for the user.
            if (collection.Where(x => string.IsNullOrEmpty(x.Display)).Count() > 0)
            {
                MessageBox.Show("All configurations must have a display name.");
                LogMessage("All configurations must have a display name.");
                cytelorConfigs.SelectedItem = collection.First(x => string.IsNullOrEmpty(x.Display));
            }
            else
            {
                // The save is sent on a background task that nothing waits on, so an error from it
                // is not reported here.
                Task.Factory.StartNew(() => SafetyNet(Service).SetSqlConfigurations(collection.ToList()));
            }
        }

        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            // New entries exist only in the local list until Save sends the whole list.
            SQLConfig cnf = new SQLConfig()
            {
                Status = ConfigStatus.Stopped
            };
            collection.Add(cnf);
            cytelorConfigs.SelectedItem = cnf;
            cytelorConfigs.ScrollIntoView(cnf);
            txtDisplay.Focus();
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            // Removes the entry only from the local list, and the service sees the change on the
            // next Save.
            SQLConfig cnf = cytelorConfigs.SelectedItem as SQLConfig;
            if (cnf != null)
                collection.Remove(cnf);
        }

        private void btnReload_Click(object sender, RoutedEventArgs e)
        {
            Task.Factory.StartNew(() => LoadConfigurations());
        }

        private void cmdClear_Click(object sender, RoutedEventArgs e)
        {
            txtDebug.Clear();
        }

        private void cytelorConfigs_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            SQLConfig cnf = (SQLConfig)cytelorConfigs.SelectedItem;
            if (cnf != null)
                pwdBox.Password = string.IsNullOrWhiteSpace(cnf.Password) ? "     " : cnf.Password;
        }

        private void pwdBox_PasswordChanged(object sender, RoutedEventArgs e)
        {
            SQLConfig cnf = (SQLConfig)cytelorConfigs.SelectedItem;
            if (cnf != null)
                cnf.Password = pwdBox.Password;
        }
        
        private void btnReconnect_Click(object sender, RoutedEventArgs e)
        {
            CreateClientService();
        }

        private void btnStart_Click(object sender, RoutedEventArgs e)
        {
            Task.Factory.StartNew(() =>
            {
                // Start, Stop and Restart run on background tasks through SafetyNet, so a dropped
                // connection is rebuilt first.
                SafetyNet(Service).StartService();
            });            
        }

        private void btnStop_Click(object sender, RoutedEventArgs e)
        {
            Task.Factory.StartNew(() =>
            {
                SafetyNet(Service).StopService();
            });
        }

        private void btnRestart_Click(object sender, RoutedEventArgs e)
        {
            Task.Factory.StartNew(() =>
            {
                SafetyNet(Service).RestartService();
            });
        }

        void callback_Logged(string message, string error)
        {
            LogMessage(message, error);
        }

        void callback_StatusChangedEvent(string ConfigName, ConfigStatus status)
        {
            // Configurations are matched by display name, and only the first match is updated. A
            // name with no match is ignored.
            var node = collection.FirstOrDefault(x => x.Display == ConfigName);
            if (node != null)
                node.Status = status;
        }
    }
}
