// Stand-in for the VideoTag web service (the duplex WCF service behind VideoTagAPI's
// VideoTagServiceClient): keeps each game's tag chain in memory, merges what clients send with
// VideoTagCore's own merge, and calls subscribed clients back. Served over net.tcp without security.
using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.ServiceModel.Channels;
using VideoTagCore;
using VideoTagCore.Shared;
using VideoTagCore.Util;

namespace VideoTagServiceStandIn
{
    [ServiceContract(Name = "IVideoTagService", CallbackContract = typeof(ICallbackService), SessionMode = SessionMode.Required)]
    public interface IVideoTagService
    {
        [OperationContract(IsOneWay = true)]
        void GetBlockchain(string gameKey);

        [OperationContract(IsOneWay = true)]
        void SyncToServer(string blockchainFromLocal, string gameKey);

        [OperationContract(IsOneWay = true)]
        void Subscribe();

        [OperationContract(IsOneWay = true)]
        void Unsubscribe();

        [OperationContract(IsOneWay = true)]
        void PublishMessage(Message request, string gameKey);

        [OperationContract(IsOneWay = true)]
        void PurgeGame(int gameKey);
    }

    [ServiceBehavior(InstanceContextMode = InstanceContextMode.PerSession)]
    public class VideoTagService : IVideoTagService
    {
        static readonly Dictionary<int, TagBlockchain> Blockchains = new Dictionary<int, TagBlockchain>();
        static readonly List<ICallbackService> Subscribers = new List<ICallbackService>();

        /// <summary>
        /// Serves the contract at address (for example net.tcp://127.0.0.1:8734/VideoTagService).
        /// </summary>
        public static ServiceHost Open(string address)
        {
            var host = new ServiceHost(typeof(VideoTagService));
            host.AddServiceEndpoint(typeof(IVideoTagService), new NetTcpBinding(SecurityMode.None), address);
            host.Open();
            return host;
        }

        static ICallbackService Caller
        {
            get { return OperationContext.Current.GetCallbackChannel<ICallbackService>(); }
        }

        /// <summary>
        /// Answers through ReceivedBlockchain; a game with no tags yet gets an empty chain.
        /// </summary>
        public void GetBlockchain(string gameKey)
        {
            string json;
            lock (Blockchains)
            {
                TagBlockchain blockchain;
                json = Serialize.ToJson(Blockchains.TryGetValue(Convert.ToInt32(gameKey), out blockchain) ? blockchain : new TagBlockchain());
            }
            Caller.ReceivedBlockchain(json, gameKey);
        }

        /// <summary>
        /// Merges the client's chain into the stored one (the client's blocks and play IDs win, as
        /// the client built its chain on the stored one) and tells the other subscribers that the
        /// game changed.
        /// </summary>
        public void SyncToServer(string blockchainFromLocal, string gameKey)
        {
            int key = Convert.ToInt32(gameKey);
            lock (Blockchains)
            {
                TagBlockchain stored;
                if (!Blockchains.TryGetValue(key, out stored))
                {
                    stored = Blockchains[key] = new TagBlockchain { GameKey = key };
                }
                InjuryBlockchainHelpers.SyncBlockchains(stored, TagBlockchain.FromJson(blockchainFromLocal));
            }
            var remote = OperationContext.Current.IncomingMessageProperties[RemoteEndpointMessageProperty.Name] as RemoteEndpointMessageProperty;
            Notify(subscriber => subscriber.ReceivedMessage(CreateMessage((remote != null ? remote.Address : "") + ";" + gameKey)));
        }

        public void Subscribe()
        {
            lock (Subscribers)
            {
                if (!Subscribers.Contains(Caller))
                {
                    Subscribers.Add(Caller);
                }
            }
        }

        public void Unsubscribe()
        {
            lock (Subscribers)
            {
                Subscribers.Remove(Caller);
            }
        }

        /// <summary>
        /// Passes the message's text on to the other subscribers.
        /// </summary>
        public void PublishMessage(Message request, string gameKey)
        {
            string body = request.GetBody<string>();
            Notify(subscriber => subscriber.ReceivedMessage(CreateMessage(body)));
        }

        public void PurgeGame(int gameKey)
        {
            lock (Blockchains)
            {
                Blockchains.Remove(gameKey);
            }
            Notify(subscriber => subscriber.ReceivedPurge(gameKey));
        }

        static Message CreateMessage(string body)
        {
            return Message.CreateMessage(OperationContext.Current.IncomingMessageVersion, "http://tempuri.org/IVideoTagService/ReceivedMessage", body);
        }

        /// <summary>
        /// Calls every subscriber but the caller; one that cannot be reached is dropped.
        /// </summary>
        static void Notify(Action<ICallbackService> call)
        {
            ICallbackService caller = Caller;
            lock (Subscribers)
            {
                foreach (ICallbackService subscriber in Subscribers.ToArray())
                {
                    if (subscriber == caller)
                    {
                        continue;
                    }
                    try
                    {
                        call(subscriber);
                    }
                    catch (CommunicationException)
                    {
                        Subscribers.Remove(subscriber);
                    }
                    catch (TimeoutException)
                    {
                        Subscribers.Remove(subscriber);
                    }
                }
            }
        }
    }
}
