#region Namespaces

using System;
using System.ServiceModel;
using System.ServiceModel.Channels;
using VideoTagCore;
using VideoTagCore.Shared;
using VideoTagCore.Util;

#endregion Namespaces

namespace VideoTagAPI
{
    /// <summary>
    /// Client-side (our local PC) implementation of the web services
    /// callback methods.
    /// </summary>
    public class ServiceCallback : ICallbackService
    {
        #region Methods

        /// <summary>
        /// This callback only given in particular cases
        /// </summary>
        public void ReceivedMessage(Message request)
        {
            // The body is read as text made of fields split by ';'. The first field is an IP
            // address and the second a game key; a body with fewer than two fields is ignored.
            string[] bodyArray = request.GetBody<string>().Split(';');
            var ipAddress = LocalNetworkUtil.GetLocalIpAddress();
            if (bodyArray.Length > 1)
            {
                // Messages sent from this machine's own IP are skipped. If the local IP cannot be
                // found, every message is skipped.
                if (ipAddress != null && bodyArray[0] != ipAddress.ToString())
                {
                    // Convert.ToInt32 throws when the game key field is not a number.
                    TagAPI.OnInjuryBlockchainUpdated(Convert.ToInt32(bodyArray[1]));
                }
            }
        }

        /// <summary>
        /// Called by the web service when it finishes giving us the requested
        /// blockchain.
        /// </summary>
        /// <param name="blockchain">A blockchain or null.</param>
        /// <param name="gameKey">The game key (which should match the BC though)</param>
        public void ReceivedBlockchain(string blockchain, string gameKey)
        {
            if (String.IsNullOrEmpty(blockchain))
            {
                WebServiceUtil.OnDatabaseBlockchainArrived(null);
            }
            else
            {
                // The gameKey argument sets GameKey, overriding whatever the JSON holds. An empty
                // or null body is reported as a null chain.
                WebServiceUtil.OnDatabaseBlockchainArrived(new DatabaseTagBlockchain(TagBlockchain.FromJson(blockchain)) { GameKey = Convert.ToInt32(gameKey) });
            }
        }

        public void ReceivedPurge(int gameKey)
        {
        }
        #endregion Methods
    }
}
