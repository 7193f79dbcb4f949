/*
 * Forwards JSON network messages whose action is "signal" and whose topic is non-empty to the hub,
 * publishing the message's data field under that topic. It returns true only after a successful
 * publish. Non-JSON messages, other actions, missing topics and publish failures return false, and
 * publish failures are also logged.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using otpnet;
using Common.Logging;

namespace cytelor.Server.Messaging
{
    public class SignalRMessageHandler : INetworkMessageHandler
    {
        private readonly IHubService hub;
        private readonly ILog logger;

        public SignalRMessageHandler(IHubService hub, ILoggerFactoryAdapter loggerFactory)
        {
            this.hub = hub;
            this.logger = loggerFactory.GetLogger(GetType());
        }

        public bool Handle(Message message)
        {
            if (message.Type == MessageType.Json)
            {
                var json = JsonConvert.DeserializeObject<Dictionary<string, object>>(message.GetData<string>());

                // GetValueOrDefault combined with "as string" makes a missing or non-string action
                // or topic count as absent instead of throwing.
                if (json.GetValueOrDefault("action") as string == "signal")
                {
                    if (!String.IsNullOrEmpty(json.GetValueOrDefault("topic") as string))
                    {
                        try
                        {
                            hub.Publish((string)json["topic"], json.GetValueOrDefault("data"));
                            return true;
                        }
                        catch (Exception ex)
                        {
                            logger.Error($"Failed to publish message [topic={json["topic"]}] to hub.", ex);
                        }
                    }
                }
            }

            return false;
        }
    }
}
