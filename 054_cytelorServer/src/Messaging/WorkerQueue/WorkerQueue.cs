/*
 * Keeps a file-backed queue of jobs and hands each job to worker clients reached through the
 * network service's worker room. AddJob appends to an XML file in the temp folder and wakes the
 * dispatcher thread. The dispatcher polls the file, broadcasts a request for workers, gathers
 * replies for a few seconds, and leases each unleased job to a worker covering all its scope
 * flags. Completed jobs leave the file; failed ones have their leases expired so they are sent
 * again, until ten failures remove them. jobLock guards read-modify-write cycles, workerLock the
 * gathered workers, and IOLock single file accesses.
 */
using System;
using System.IO;
using System.Threading;
using LinqLayer;
using cytelor.Data;
using System.Collections.Generic;
using System.Linq;
using cytelor.Server.Network;
using otpnet;
using Common.Logging;
using cytelor.Common.Network;

namespace cytelor.Server.Messaging.WorkerQueue {
    public class WorkerQueue : IWorkerQueue {
        private Thread dispatchThread;
        private readonly object jobLock = new object();
        private readonly object workerLock = new object();
        private readonly object IOLock = new object();
        /// <summary>
        /// Leases keyed by job ID; a job may hold several, one per hand-out, and counts as leased
        /// while any of them is unexpired.
        /// </summary>
        private readonly Dictionary<Double, List<IWorkerLease>> jobLeases = new Dictionary<double, List<IWorkerLease>>();
        private readonly INetworkService net;
        private readonly ILog logger;
        private readonly System.Threading.ManualResetEvent reset;
        /// <summary>
        /// Holds every JobScope value, despite its name; it is used to split a scope into its
        /// single flags.
        /// </summary>
        private readonly IEnumerable<Enum> AvailableJobTypes;
        private readonly string JobFileLocation;
        /// <summary>
        /// Failure counts per job ID, kept in memory only, so they start again from zero when the
        /// process restarts.
        /// </summary>
        private readonly Dictionary<double, int> JobFailedCount;
        private Boolean CurrentlyWorking = false;

        public Boolean CurrentlyWorkingOnJobs { get { return CurrentlyWorking; } }
        /// <summary>
        /// True only during RequestWorkers' waiting window; WorkerAccepted replies arriving outside
        /// it are ignored.
        /// </summary>
        private bool AcceptingWorkers;
        /// <summary>
        /// Worker IDs per scope, filled from WorkerAccepted replies and replaced by a new
        /// dictionary on every RequestWorkers call.
        /// </summary>
        private Dictionary<JobScope, List<int>> cachedWorkers;

        public WorkerQueue(INetworkService net, ILoggerFactoryAdapter logAdapter, IDbService db) {
            this.net = net;
            this.logger = logAdapter.GetLogger(GetType());
            this.reset = new ManualResetEvent(false); 
            AvailableJobTypes = Enum.GetValues(typeof(JobScope)).Cast<Enum>();
			AcceptingWorkers = false;
            JobFailedCount = new Dictionary<double, int>();
            using (var bus = db.BeginWork()) {
                var company = bus.GetMyCompany(0).MyCompany1.CompanyName;
                // The file name includes the company name, so each company has its own queue file
                // under the system temp path.
                JobFileLocation = Path.Combine(Path.GetTempPath(), company + "-JobsQueueFile.xml");
                logger.Info("Queue File Location: " + JobFileLocation);
            }
        }

        public double AddJob(Job Job) {
            lock (jobLock) {
                var jobs = JobsFromQueueFile;
                // The ID is the current time as an OLE Automation date, a count of days held in a
                // double; jobLeases and JobFailedCount are keyed by it.
                Job.ID = DateTime.Now.ToOADate();
                jobs.Add(Job);
                JobsFromQueueFile = jobs;
                // Set followed by Reset releases a dispatcher that is already waiting, without
                // leaving the event signalled for later waits.
                reset.Set();
                reset.Reset();
                return Job.ID;
            }
        }

        public void JobDispatchThreadStart() {
            CurrentlyWorking = true;
			dispatchThread = new Thread(WorkerLoop) {
				Name = "WorkerQueueDispatcherThread",
				IsBackground = true
			};
            dispatchThread.Start();
            logger.Info("WorkerQueueDispatcherThread Started");
        }

        /// <summary>
        /// Clearing the flag and signalling the event end the loop at its next check; Join blocks
        /// until then, including any worker request still sleeping.
        /// </summary>
        public void JobDispatchThreadStop() {
            CurrentlyWorking = false;
            reset.Set();
            dispatchThread.Join();
        }
        private void WorkerLoop() {
            // The handler is attached only while the loop runs, so worker replies, results and
            // lease renewals are handled only between start and stop.
            net.CytelorWorkerRoom.MessageReceived += CytelorWorkerRoom_MessageReceived;
            while (CurrentlyWorking) {
                List<Job> jobs;
                lock (jobLock) {
                    jobs = JobsFromQueueFile;
                    // Pending jobs are those without an unexpired lease.
                    jobs.RemoveAll(x => JobIsOnLease(x));
                }
                    if (jobs.Count() > 0) {
                        logger.Info(String.Format("There is {0} job(s) pending.",jobs.Count()));
                        if (!net.Connected) {
                            logger.Info("otpnet not connected, waiting for otpnet connection...");
                            reset.WaitOne(TimeSpan.FromSeconds(10));
                            continue;
                        }
                        // The first request waits 3 seconds; if no worker answers, a second
                        // request waits the default 10.
                        var workers = RequestWorkers(3);
						if (workers.Count() == 0) workers = RequestWorkers();
                        logger.Info(String.Format("There are {0} worker(s) available.", workers.Count()));
						if (workers.Count() > 0) lock (jobLock) {
							// The file is read again because jobs may have been added, finished or
							// re-leased while waiting for workers.
							jobs = JobsFromQueueFile;
							jobs.RemoveAll(x => JobIsOnLease(x));
							foreach (var job in jobs) {
								lock (workerLock) {
									List<int> AvailableWorkers = new List<int>();
									GetAvailableWorkersForSpecificJob(workers, job, AvailableWorkers);
									if (AvailableWorkers.Count > 0) {
										CreateJobLease(job, AvailableWorkers);
									}
								}
							}
						}
                    }
                // Waits up to 5 seconds, or less if AddJob or JobDispatchThreadStop signals the
                // event.
                reset.WaitOne(TimeSpan.FromSeconds(5));
            }
            net.CytelorWorkerRoom.MessageReceived -= CytelorWorkerRoom_MessageReceived;
        }

		private void GetAvailableWorkersForSpecificJob(Dictionary<JobScope, List<int>> workers, Job job, List<int> availableWorkers) {
			// scopeCount is the number of single flags in the job's scope. Every one of those
			// scopes must have responders, and only workers listed under all of them qualify.
			// Example: scope A|B gives 2, and workers {A:[5,7], B:[7]} concatenate to [5,7,7].
			// Only 7 appears twice, so availableWorkers becomes [7].
			var scopeCount = AvailableJobTypes.Where(x => job.JobScope.HasFlag(x)).Count();
			if (scopeCount == workers.Where(x => job.JobScope.HasFlag(x.Key)).Count()) {
				List<int> workerList = new List<int>();
				foreach (var scope in workers.Where(x => job.JobScope.HasFlag(x.Key))) {
					workerList.AddRange(scope.Value);
				}
				workerList.GroupBy(x => x).ToList().ForEach(x => {
					if (x.Count() == scopeCount) availableWorkers.Add(x.FirstOrDefault());
				});
			}
		}

		/// <summary>
		/// Broadcasts RequestWorker, then sleeps for waitSeconds while the message handler fills
		/// cachedWorkers from WorkerAccepted replies. The same dictionary object is returned, so
		/// only AcceptingWorkers turning false shuts out late replies.
		/// </summary>
		private Dictionary<JobScope, List<int>> RequestWorkers(int waitSeconds = 10) {
			AcceptingWorkers = true;
			logger.Info("Clearing worker list");
			cachedWorkers = new Dictionary<JobScope, List<int>>();
            logger.Info("Requesting Workers");
			net.CytelorWorkerRoom.PostNetMessageAsync((int)CytelorMessageType.RequestWorker, null, null);
            logger.Info("Waiting " + waitSeconds + " seconds for workers to respond");
			Thread.Sleep(TimeSpan.FromSeconds(waitSeconds));
			AcceptingWorkers = false;
			logger.Info(cachedWorkers.Count() + " workers found.");
            lock (workerLock) {
                return cachedWorkers;
            }
		}

		private void CytelorWorkerRoom_MessageReceived(Message message) {
			switch ((CytelorMessageType)message.Type) {
				case CytelorMessageType.WorkerAccepted:
					if (!AcceptingWorkers) return;
					lock (workerLock) {
						var worker = message.GetData<IWorker>();
						if (worker != null) {
                            logger.Info("Worker Responded: " + message.Sender.ID);
                            // A worker is filed under each single scope flag it advertises, so one
                            // worker can appear in several lists.
                            foreach (var scope in AvailableJobTypes.Where(x => worker.ApplicableScopes.HasFlag(x))) {
                                if (!cachedWorkers.ContainsKey((JobScope)scope)) cachedWorkers.Add((JobScope)scope, new List<int>());
                                cachedWorkers[(JobScope)scope].Add(message.Sender.ID);
                            }
                        }
                    }
					break;
				case CytelorMessageType.JobResultSent:
					var result = message.GetData<Job>();
					if (result != null) {
						logger.Info(String.Format("Job:{0} Result Received",result.ID));
						switch (result.JobStatus) {
							case JobStatus.Completed:
								lock (jobLock) {
									logger.Info(String.Format("Job:{0} Succeeded", result.ID));
									RemoveJobFromQueue(result.ID);
								}
								break;
							case JobStatus.Failed:
								lock (jobLock) {
								if (!JobFailedCount.ContainsKey(result.ID))JobFailedCount.Add(result.ID, 0);
								JobFailedCount[result.ID]++;
								logger.Error(String.Format("Job:{0} Failed ({1} attempts): {2}", result.ID, JobFailedCount[result.ID], result.Error));
								// Removal happens on the tenth failure; ESignDocumentImport jobs
								// stay in the queue after any number of failures.
								if (JobFailedCount[result.ID] >= 10 && result.JobType != JobType.ESignDocumentImport) {
									logger.Error(String.Format("Job:{0} Removing Job Permanently", result.ID));
									RemoveJobFromQueue(result.ID);
								} else {
									logger.Error(String.Format("Job:{0} Clearing Leases", result.ID));
									if (jobLeases.ContainsKey(result.ID)) {
										foreach (var lease in jobLeases[result.ID]) {
											// Zero seconds expires each lease at once, so
											// JobIsOnLease turns false and the next loop
											// dispatches the job again.
											lease.LeaseExpireSeconds = 0;
										}
									}
									var jobs = JobsFromQueueFile;
									foreach (var job in jobs.Where(x => x.ID == result.ID)) {
										job.JobStatus = JobStatus.Failed;
									}
									JobsFromQueueFile = jobs;
								}
								}
								break;
							default:
								break;
						}
					}
					break;
				case CytelorMessageType.RenewJobLease:
					var jobIdRenew = message.GetData<Job>();
					lock(jobLock) {
						if (jobLeases.ContainsKey(jobIdRenew.ID)) {
							foreach (var lease in jobLeases[jobIdRenew.ID]) {
								// Only the sender's own lease is renewed; resetting LeaseTime
								// gives it another LeaseExpireSeconds from now.
								if (lease.ClientID == message.Sender.ID) lease.LeaseTime = DateTime.Now;
							}
						}
					}
					logger.Warn(String.Format("Job:{0} Lease Renewed",jobIdRenew.ID));
					break;
				default:
					logger.Warn("Message received was not handled... MessageType:" + message.Type);
					break;
			}
		}

		/// <summary>
		/// Both callers hold jobLock. It drops the job from the file along with its leases and
		/// failure count.
		/// </summary>
		private void RemoveJobFromQueue(double ID) {
			var jobs = JobsFromQueueFile;
			jobs.Remove(jobs.FirstOrDefault(x => x.ID == ID));
			JobsFromQueueFile = jobs;
			jobLeases.Remove(ID);
            if (JobFailedCount.ContainsKey(ID)) JobFailedCount.Remove(ID);
            logger.Info(String.Format("Job:{0} Removed from queue", ID));
		}

		private void PostJobToClient(Job job, int ClientID) {
			net.CytelorWorkerRoom.PostNetMessageAsync((int)CytelorMessageType.JobSent, job, new Scope().To(ClientID));
		}

		/// <summary>
		/// Prefers an available client that has never leased this job; failing that, the available
		/// client with the fewest leases on it. Example: with leases by 5, 5 and 7 and available
		/// [5,7,9], 9 is picked. With available [5,7], 7 comes first when ordered by count and is
		/// picked. A clientID of 0 means no client was found and nothing is sent.
		/// </summary>
		private void CreateJobLease(Job job, List<int> AvailableClientIDs) {
			if (!jobLeases.ContainsKey(job.ID)) jobLeases.Add(job.ID, new List<IWorkerLease>());
			var clientID = 0;
			var clientLeases = jobLeases[job.ID].GroupBy(lease => lease.ClientID).OrderBy(cl => cl.Count());
			var newClients = AvailableClientIDs.Where(x => !clientLeases.Any(y => y.Any(z => z.ClientID == x))).ToList();
			if (newClients.Count() > 0)	clientID = newClients[0];
            else {
                foreach (var cl in clientLeases) {
                    if (AvailableClientIDs.Contains(cl.Key)) {
                        clientID = cl.Key;
                        break;
                    }
                }
            }
            if (clientID != 0) {
				logger.Info(String.Format("Job:{0} Lease Created",job.ID));
				jobLeases[job.ID].Add(new WorkerLease {
					ClientID = clientID,
					LeaseExpireSeconds = job.EstLeaseTime,
					LeaseTime = DateTime.Now
				});
                logger.Info(String.Format("Job:{0} Sent To Client", job.ID));
				PostJobToClient(job, clientID);
			}

		}

		private bool JobIsOnLease(Job job) {
			// A lease holds while its LeaseTime plus LeaseExpireSeconds is in the future: one
			// taken at 12:00:00 for 20 seconds holds until 12:00:20.
			if (jobLeases.ContainsKey(job.ID)) return jobLeases[job.ID].Where(x => x.LeaseTime.AddSeconds(x.LeaseExpireSeconds) > DateTime.Now).Count() > 0;
			return false;
		}

        /// <summary>
        /// Each get loads the whole file into a new list, and any load failure, such as no file
        /// yet, yields an empty list. Each set rewrites the whole file, logging and swallowing
        /// write errors. Changes therefore persist only when the edited list is assigned back.
        /// </summary>
        private List<Job> JobsFromQueueFile {
            get {
                lock (IOLock) {
                    try {
                        return OtpXMLSerializer.LoadXml<List<Job>>(JobFileLocation);
                    }
                    catch {
                        return new List<Job>();
                    }
                }
            }
            set {
                lock (IOLock) {
                    try {
                        OtpXMLSerializer.SaveXml(value, JobFileLocation);
                    } catch (Exception e) {
                        logger.Error("Could not write to "+JobFileLocation,e);
                    }
                }
            }
        }
	}

}
