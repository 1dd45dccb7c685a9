using System.ServiceModel;
using System.ServiceModel.Channels;

namespace VideoTagCore.Shared
{
    /// <summary>
    /// The calls the tag service makes back to its subscribed clients.
    /// </summary>
    public interface ICallbackService
    {
        /// <summary>
        /// A message whose body is "ip;gameKey": the chain of that game changed.
        /// </summary>
        [OperationContract(IsOneWay = true, Action = "http://tempuri.org/IVideoTagService/ReceivedMessage")]
        void ReceivedMessage(Message request);

        /// <summary>
        /// The answer to GetBlockchain: the game's chain as JSON.
        /// </summary>
        [OperationContract(IsOneWay = true)]
        void ReceivedBlockchain(string blockchain, string gameKey);

        [OperationContract(IsOneWay = true)]
        void ReceivedPurge(int gameKey);
    }
}
