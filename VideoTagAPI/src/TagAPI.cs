#region Namespaces

using System;
using System.Threading.Tasks;
using VideoTagCore;

#endregion Namespaces

namespace VideoTagAPI
{
    /// <summary>
    /// The Video Tag API.  Allows users to access all objects vital to storing at runtime
    /// a tag blockchain (where tags are tied to a game key) and management of
    /// transmission locally and to the web service.  "Blockchain" here refers to the names
    /// only.  There is no cryptography involved in tracking this blockchain; and it is
    /// arguable if we even should call it a blockchain.
    /// 
    /// This class is meant to provide a clean interface for other client applications to
    /// don't need to "know" about how the locking/synchronization/play id updating is
    /// done - all they need to know is a game key.
    /// </summary>
    public static class TagAPI
    {
        /// <summary>
        /// Notifies the end client that the blockchain has been updated for the current
        /// game.  They could then query for new information.
        /// The caller should be ready for this to arrive every time new data comes in,
        /// and the caller must be as efficient as possible to not gobble up CPU time.
        /// </summary>
        public static event EventHandler<EventArgs> TagBlockchainUpdated;

        /// <summary>
        /// Gets the current game key on which the library is performing operations.
        /// This is set automatically by the LoadGameKey() operation.
        /// </summary>
        public static int CurrentGameKey
        {
            get
            {
                return TagBlockchainController.CurrentGameKey;
            }
        }

        /// <summary>
        /// Constructor to initialize local blockchain ,so it maintains an independent server
        /// that persists for all clients.
        /// </summary>
        static TagAPI()
        {
            //Try to initialize, but don't fail the client if it cannot
            try
            {
                TagBlockchainController.InitializeInjuryBlockchain();
            }
            catch
            {

            }
        }

        /// <summary>
        /// Gets the latest blockchain in JSON format.
        /// </summary>
        /// <returns>The current blockchain in JSON format to serialize it.</returns>
        public static string GetLatestBlockchain()
        {
            return Serialize.ToJson(TagBlockchainController.CurrentInjuryBlockchain);
        }

        /// <summary>
        /// Gets the latest DB blockchain in JSON format.
        /// </summary>
        /// <returns>The current DB blockchain.</returns>
        public static string GetLatestDatabaseBlockchain()
        {
            return Serialize.ToJson(TagBlockchainController.LastDatabaseInjuryBlockchain);
        }

        /// <summary>
        /// Loads the current game key, or does nothing if we are already on that game.
        /// Does not process an empty game key, that should be weeded out before this point.
        /// </summary>
        /// <param name="gameKey">The current game key, which also equals the web service parameter.</param>
        public static Task LoadGameKey(int gameKey)
        {
            // Asking for the game that is already loaded returns null, not a completed Task, so a
            // caller that awaits the result must check for null first.
            if (CurrentGameKey != gameKey)
            {
                return TagBlockchainController.ChangeGameKeyAndLoadAsync(gameKey);
            }
            return null;
        }

        /// <summary>
        /// Returns the current tags for this game.
        /// </summary>
        /// <returns>A list of tags in the current blockchain by type.</returns>
        public static VideoTagCollection GetTags(VideoTagType videoTagType = VideoTagType.None)
        {
            // This returns null when no chain is loaded.
            return TagBlockchainController.GetCurrentTags(videoTagType);
        }

        /// <summary>
        /// Syncs the latest blockchain with the very latest version we can load from web services.
        /// This is guarantees that no tags were missed if they were deleted or added on another client.
        /// </summary>
        public static Task SyncBlockchain()
        {
            return TagBlockchainController.SyncBlockchainAsync();
        }

        /// <summary>
        /// Adds an injury tag
        /// </summary>
        /// <param name="tag">The injury tag</param>
        public static void AddInjuryTag(InjuryTag tag)
        {
            TagBlockchainController.AddNode(tag, VideoTagType.Injury);
        }

        /// <summary>
        /// Adds a Play tag
        /// </summary>
        /// <param name="tag">The play tag</param>
        public static void AddPlayMark(PlayTag tag)
        {
            TagBlockchainController.AddNode(tag, VideoTagType.Play);
        }

        /// <summary>
        /// Updates the play ID for a single tag.
        /// </summary>
        /// <param name="tag">The tag to update.</param>
        /// <param name="newPlayId">The new play ID.</param>
        public static void UpdatePlayID(VideoTag tag, int newPlayId)
        {
            // The stored blocks are changed first, and the caller's tag object only after that.
            TagBlockchainController.UpdatePlayID(tag.TagBlockGuid, newPlayId);
            tag.UpdatePlayId(newPlayId);
        }

        /// <summary>
        /// Deletes a tag
        /// </summary>
        /// <param name="selectedItem">The tag to delete</param>
        public static void DeleteTag(InjuryTag selectedItem)
        {
            TagBlockchainController.AddDeleteNode(selectedItem);
        }

        /// <summary>
        /// Clean up sockets and other objects.
        /// </summary>
        public static void CleanUp()
        {
            LocalMessageService.Default.Dispose();
        }

        /// <summary>
        /// Occurs when the current blockchain has been updated as reported by either the WCF web service or the local message service.
        /// </summary>
        public static void OnInjuryBlockchainUpdated(int gamekey)
        {
            if (gamekey == CurrentGameKey)
            {
                // A new object is passed as the sender, so handlers cannot use the sender to tell
                // who raised the event. Events for any game other than the current one are
                // dropped.
                TagBlockchainUpdated?.Invoke(new object(), new EventArgs());
            }
        }
    }
}
