/*
 * Turns job-request messages from the service bus into jobs on the worker queue. Handle acts only
 * on messages labelled "/job_request/". It deserializes the JSON body into a JobRequest, requires
 * at least one parameter, and maps the job type, compared in lower case, to a Job with a fixed
 * scope and type. Each mapped job starts as Issued with a 20-second estimated lease and carries
 * the parameters as an XML-serialized string dictionary. A handled message is completed and true
 * is returned; any other message is left uncompleted and false is returned.
 */
using Common.Logging;
using LinqLayer;
using Newtonsoft.Json;
using cytelor.Data;
using PortalService.ServiceModel;
using Microsoft.ServiceBus.Messaging;
using System;

namespace cytelor.Server.Messaging.WorkerQueue {
    public class JobRequestHandler : IBrokeredMessageHandler {
        private readonly ILog log;
        private readonly IWorkerQueue workerQueue;

        public JobRequestHandler(IWorkerQueue workerqueue, ILoggerFactoryAdapter loggerFactory) {
            workerQueue = workerqueue;
            this.log = loggerFactory.GetLogger(GetType());
        }

        /// <summary>
        /// Returns false for a different label, an unknown job type, or a null or empty parameter
        /// set; it returns true only after a job is queued and its message completed.
        /// </summary>
        public bool Handle(BrokeredWrapper wrapper) {
            if (wrapper.Message.Label == "/job_request/") {
                JobRequest request = JsonConvert.DeserializeObject<JobRequest>(wrapper.Body);
                // A request with no parameters is only logged, so every queued job carries at
                // least one parameter.
                if (request.parameters != null && request.parameters.Count > 0) {
                    switch (request.JobType.ToLower()) {
                        case "questionnaire_import":
                            // AddJob runs before Complete, so an exception while queuing leaves
                            // the message uncompleted.
                            workerQueue.AddJob(new Job() {
                                EstLeaseTime = 20,
                                JobScope = JobScope.ContactManagerLevel,
                                JobStatus = JobStatus.Issued,
                                JobType = JobType.QuestionnaireImport,
                                XMLParams = OtpXMLSerializer.ToXMLString(new SerializableDictionary<String, String>(request.parameters))
                            });
                            wrapper.Message.Complete();
                            return true;
                        case "esignature_complete":
                            // E-signature completions need workers with the document-manager
                            // scope, not the contact-manager scope.
                            workerQueue.AddJob(new Job() {
                                EstLeaseTime = 20,
                                JobScope = JobScope.DocumentManagerLevel,
                                JobStatus = JobStatus.Issued,
                                JobType = JobType.ESignDocumentImport,
                                XMLParams = OtpXMLSerializer.ToXMLString(new SerializableDictionary<String, String>(request.parameters))
                            });
                            wrapper.Message.Complete();
                            return true;
                        case "remote_questionnaire_import":
                            workerQueue.AddJob(new Job() {
                                EstLeaseTime = 20,
                                JobScope = JobScope.ContactManagerLevel,
                                JobStatus = JobStatus.Issued,
                                JobType = JobType.RemoteQuestionnaireImport,
                                XMLParams = OtpXMLSerializer.ToXMLString(new SerializableDictionary<String, String>(request.parameters))
                            });
                            wrapper.Message.Complete();
                            return true;
                        case "client_walkin":
                            // Walk-in jobs need workers that advertise the walk-in manager scope.
                            workerQueue.AddJob(new Job() {
                                EstLeaseTime = 20,
                                JobScope = JobScope.WalkinManagerLevel,
                                JobStatus = JobStatus.Issued,
                                JobType = JobType.ClientWalkIn,
                                XMLParams = OtpXMLSerializer.ToXMLString(new SerializableDictionary<String, String>(request.parameters))
                            });
                            wrapper.Message.Complete();
                            return true;
                        // An unrecognised type is logged and its message is not completed.
                        default:
                            log.Warn("Missing Case Statement:" + request.JobType.ToLower() + " - Job request came through, but could not find a matching switch case, please check to make sure you are on the latest cytelor update.");
                            break;
                    }
                } else {
                    log.Warn("Job:" + request.JobType.ToLower() + " - did not contain any parameters to pass through, please ensure that the job sender correctly sends any parameters needed to complete the job.");
                }
            } 
            return false;
        }
    }
}
