/*
 * Exchanges game blockchains with other processes on the local network over UDP port 8888, using
 * ASCII messages of the form subject|process id|fields. Start launches a receiver thread whose
 * Execute loop keeps restarting ExecuteUdpMessageLoop. That loop blocks on Receive, answers GK
 * requests for the current game key with a BC reply, and raises ReceivedLocalBlockchain for BC
 * replies and for PUSH updates that match the key. SendMessage and SendPush send GK and PUSH from
 * any thread on the same shared UdpServer socket. Stop and Dispose end both loops through mRunning
 * and mTerminate.
 */
using System;
using System.Net;
using System.Text;
using System.Threading;
using System.Net.Sockets;
using System.Diagnostics;
using System.Configuration;
using VideoTagCore;
using VideoTagCore.Util;

namespace VideoTagAPI
{
    public class LocalMessageService : IDisposable
    {
        /// <summary>
        /// Receiver thread; Start sets it and Dispose joins and clears it.
        /// </summary>
        private Thread mThread;

        /// <summary>
        /// Shared instance for the process; its socket is not created until UdpServer is first
        /// read.
        /// </summary>
        public static readonly LocalMessageService Default = new LocalMessageService();

        // Where GK and PUSH messages go: the setting LocalMessageTargetAddress, else the broadcast address.
        private static readonly IPAddress TargetAddress = IPAddress.Parse(ConfigurationManager.AppSettings["LocalMessageTargetAddress"] ?? IPAddress.Broadcast.ToString());

        /// <summary>
        /// Only Stop clears this. ExecuteUdpMessageLoop checks it once before each Receive, so a
        /// Receive that is already blocked keeps waiting for a datagram or the 5 second timeout.
        /// </summary>
        private bool mRunning = true;

        /// <summary>
        /// Stop sets this, so the outer Execute loop leaves at its next one-second wait.
        /// </summary>
        private ManualResetEventSlim mTerminate = new ManualResetEventSlim();

        /// <summary>
        /// CreateUDPClient creates the socket on first read, and ExecuteUdpMessageLoop recreates it
        /// when it is no longer usable; the receiver and both send methods use this one socket.
        /// </summary>
        public UdpClient UdpServer
        {
            get
            {
                if (mUdpServer == null)
                {
                    mUdpServer = CreateUDPClient();
                }

                return mUdpServer;
            }

            internal set
            {
                mUdpServer = value;
            }
        }

        /// <summary>
        /// Static, so handlers see blockchains from every instance; it is raised on the receiver
        /// thread, not on the caller's thread.
        /// </summary>
        public static event EventHandler<TagBlockchain> ReceivedLocalBlockchain;

        /// <summary>
        /// Turns on broadcast so that sends to the broadcast address are allowed, creating the
        /// socket if needed, then runs Execute on a new foreground thread.
        /// </summary>
        public void Start()
        {
            UdpServer.EnableBroadcast = true;

            mThread = new Thread(() =>
            {
                this.Execute();
            });

            mThread.Start();
        }

        private void Execute()
        {
            UdpServer.EnableBroadcast = true;
            // Receive gives up after 5 seconds with a SocketException, which counts as a failed
            // try below; on a quiet network the loop therefore restarts about every six seconds (5
            // s timeout plus the 1 s wait).
            UdpServer.Client.ReceiveTimeout = 5000;

            // interval is in seconds; lastTry at MinValue makes the first check pass at once, so
            // the starting 250 never delays anything.
            var tries = 0;
            var lastTry = DateTime.MinValue;
            var interval = 250d;

            while (true)
            {

                if (Math.Abs(DateTime.Now.Subtract(lastTry).TotalSeconds) > interval)
                {
                    try
                    {
                        if (ExecuteUdpMessageLoop())
                        {
                            // A true return needs the inner loop to end normally, which only
                            // happens after Stop and at least one received datagram.
                            tries = 0;
                        }
                    }
                    catch (Exception ex)
                    {
                        tries++;
                    }

                    lastTry = DateTime.Now;
                }
                else
                {
                    // For up to 2000 failed tries a retry follows each one-second wait; past 2000
                    // the gap grows to at least 15 seconds.
                    if (tries <= 2000)
                    {
                        interval = 0.5;
                    }

                    else if (tries > 2000)
                    {
                        interval = 15;
                    }

                    else if (tries > 20000)
                    {
                        interval = 30;
                    }

                    // Returns true at once after Stop sets mTerminate, ending the thread;
                    // otherwise it pauses one second between checks.
                    if (mTerminate.Wait(1000) == true)
                    {
                        break;
                    }
                }

            }
        }

        /// <summary>
        /// Returns true only if a datagram arrived before Stop cleared mRunning. A Receive timeout,
        /// a malformed message or a failed reply throws out of the method, and Execute counts that
        /// as a failed try.
        /// </summary>
        private bool ExecuteUdpMessageLoop()
        {
            var ret = false;

            while (mRunning == true)
            {
                var senderIP = new IPEndPoint(IPAddress.Any, 0);

                try
                {
                    // Reading Available throws once the socket has been closed, so a broken socket
                    // is detected and replaced before Receive.
                    var available = UdpServer.Available;
                }
                catch
                {
                    try
                    {
                        mUdpServer = CreateUDPClient();
                    }
                    catch (Exception ex)
                    {
                        Console.WriteLine(ex);
                        // Port 8888 could not be bound; Execute retries after its interval.
                        return false;
                    }
                }

                var data = UdpServer.Receive(ref senderIP);
                ret = true;
           
                Console.WriteLine("Local Message Received!");

                var text = Encoding.ASCII.GetString(data);
                // Each message needs at least a subject and a sender pid; text without a '|' makes
                // tokens[1] throw.
                var tokens = text.Split('|');
                var subject = tokens[0];
                var senderPid = tokens[1];
                var pid = Process.GetCurrentProcess().Id.ToString();

                if (LocalNetworkUtil.GetLocalIpAddress() != null)
                { 
                    // Drops only datagrams that carry both this machine's address and this process
                    // id, that is, this process's own broadcasts coming back; other processes
                    // sharing port 8888 on the same host still get through.
                    if (senderIP.Address.ToString() != LocalNetworkUtil.GetLocalIpAddress().ToString() || senderPid != pid)
                    {
                        // GK|pid|gameKey asks for a game's blockchain; only a peer whose current
                        // key matches replies.
                        if ((tokens.Length > 2) && (subject == "GK"))
                        {
                            var askedGameKey = tokens[2];
                            
                            if (askedGameKey == TagAPI.CurrentGameKey.ToString())
                            {
                                Console.WriteLine("Recived {0} from {1}, sending response", text, senderIP.Address.ToString());
                            }
                            else
                            {
                                Console.WriteLine("Recived {0} from {1}", text, senderIP.Address.ToString());
                            }

                            // A non-numeric key throws here, which ends this receive loop.
                            var gameKey = Convert.ToInt32(askedGameKey);

                            if (gameKey == TagAPI.CurrentGameKey)
                            {
                                // The reply goes straight to the requester's endpoint as
                                // BC|pid|compressed json, not to the broadcast address.
                                var sendBytes = Encoding.ASCII.GetBytes("BC|" + Process.GetCurrentProcess().Id + "|" + LocalNetworkUtil.CompressString(TagAPI.GetLatestBlockchain()));
                                UdpServer.Send(sendBytes, sendBytes.Length, senderIP);
                            }
                        }
                        else if ((tokens.Length > 2) && (subject == "BC"))
                        {
                            Console.WriteLine("Recived {0} from {1}", text, senderIP.Address.ToString());

                            var json = LocalNetworkUtil.DecompressString(tokens[2]);
                            var blockchain = TagBlockchain.FromJson(json);
                            // The chain is tagged with this process's current key, because a BC
                            // message carries no key of its own.
                            blockchain.GameKey = TagAPI.CurrentGameKey;
                            OnReceivedLocalBlockchain(blockchain);
                        }
                        else if ((tokens.Length > 3) && (subject == "PUSH"))
                        {
                            // PUSH|pid|gameKey|compressed json; updates for other games are
                            // ignored.
                            if (tokens[2] == TagAPI.CurrentGameKey.ToString())
                            {

                                Console.WriteLine("Received update {0} from {1}", text, senderIP.Address.ToString());

                                var json = LocalNetworkUtil.DecompressString(tokens[3]);
                                var blockchain = TagBlockchain.FromJson(json);
                                // Pushed blocks are marked confirmed before handlers see them,
                                // which BC replies do not do.
                                foreach (var block in blockchain)
                                {
                                    block.IsConfirmed = true;
                                }
                                blockchain.GameKey = TagAPI.CurrentGameKey;

                                OnReceivedLocalBlockchain(blockchain);
                            }
                        }
                    }
                }            
            }

            return ret;
        }

        private UdpClient CreateUDPClient()
        {
            // Address reuse lets several processes on one host bind port 8888 together, which is
            // why the receiver also filters by process id.
            UdpClient udpClient = new UdpClient() { Client = { ExclusiveAddressUse = false } };
            udpClient.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
            udpClient.Client.Bind(new IPEndPoint(IPAddress.Any, 8888));
            return udpClient;
        }

        private UdpClient mUdpServer;

        private void OnReceivedLocalBlockchain(TagBlockchain blockchain)
        {
            ReceivedLocalBlockchain?.Invoke(this, blockchain);
        }

        /// <summary>
        /// Does not interrupt a blocked Receive; Dispose closes the socket for that.
        /// </summary>
        public void Stop()
        {
            mRunning = false;
            mTerminate.Set();
        }

        /// <summary>
        /// Sends a GK request to the target address; any reply arrives later as BC on the receiver
        /// thread. Send errors are swallowed, so a failed send is silent.
        /// </summary>
        public void SendMessage(int gameKey)
        {
            try
            {
                var sendBytes = Encoding.ASCII.GetBytes("GK|" + Process.GetCurrentProcess().Id + "|" + gameKey);
                UdpServer.Send(sendBytes, sendBytes.Length, new IPEndPoint(TargetAddress, 8888));
            }
            catch
            {

            }
        }

        /// <summary>
        /// Announces a changed chain to peers in the same game; errors are ignored as in
        /// SendMessage.
        /// </summary>
        public void SendPush(int gameKey, string json)
        {
            try
            {
                var sendBytes = Encoding.ASCII.GetBytes("PUSH|" + Process.GetCurrentProcess().Id + "|" + gameKey + "|" + LocalNetworkUtil.CompressString(json));
                UdpServer.Send(sendBytes, sendBytes.Length, new IPEndPoint(TargetAddress, 8888));
            }
            catch
            {

            }
        }

        /// <summary>
        /// Performs application-defined tasks associated with freeing, releasing, or
        /// resetting unmanaged resources.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private void Dispose(bool disposing)
        {
            if (disposing == true)
            {
                Stop();
                if (UdpServer != null)
                {
                    // Closing the socket makes a blocked Receive throw, so the receiver thread can
                    // reach its mTerminate check and exit.
                    UdpServer.Client.Close();
                }

                if (mThread != null)
                {
                    // Gives the thread 2 seconds to finish before aborting it.
                    if (mThread.Join(2000) == false)
                    {
                        mThread.Abort();
                    }

                    mThread = null;
                }
            }
        }
    }

}
