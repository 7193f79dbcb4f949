/*
 * Delivers log text to a local named pipe, one line per connection, from a single background loop.
 * Send only enqueues under queueLock. The static task starts when the class is first used and
 * drains the queue while holding that lock, opening a fresh pipe connection for each message. When
 * nothing is listening, Connect gives up after 10 ms and that message is dropped.
 */
using System;
using System.Collections.Generic;
using System.IO.Pipes;
using System.Threading.Tasks;

namespace otSvcShared.Helpers
{
    public static class PipeClient
    {
        // area for data transmittal to the host
        // service debugger utility
        private static string pipeName = "otSvcHostDebugger-598af96f-5b8f-4391-97d3-895581215fb3";
        /// <summary>
        /// Clearing this ends the loop after its current pass, and any messages still queued are
        /// never sent.
        /// </summary>
        public static bool Running = true;
        private static Object queueLock = new object();

        private static Queue<string> messageQueue = new Queue<string>();
        private static Task poolingThread = Task.Factory.StartNew(() =>
        {
            while (Running)
            {
                lock (queueLock)
                {
                    while (messageQueue.Count > 0)
                    {
                        try
                        {
                            int timeout = 10;
                            var message = messageQueue.Dequeue();
                            using (NamedPipeClientStream pipeClient =
                                new NamedPipeClientStream(".", pipeName,
                                    PipeDirection.Out, PipeOptions.Asynchronous))
                            {
                                using (var sw = new System.IO.StreamWriter(pipeClient))
                                {
                                    pipeClient.Connect(timeout);

                                    sw.WriteLine(message);
                                }
                            }
                        }
                        catch
                        {
                        }
                    }
                }
                // yield for an instant to let other threads run
                System.Threading.Thread.Sleep(10);
            }
        });
        /// <summary>
        /// Blocks while the worker is draining, because both take queueLock.
        /// </summary>
        public static void Send(string SendStr)
        {
            lock (queueLock)
                messageQueue.Enqueue(SendStr);
        }
    }
}
