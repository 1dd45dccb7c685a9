#region Namespaces

using System;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using VideoTagCore;
using VideoTagCore.Util;

#endregion Namespaces

namespace VideoTagAPI
{
    /// <summary>
    /// All state is static, so there is one current game per process; every public entry point
    /// works on whichever game key was loaded last.
    /// </summary>
    internal class TagBlockchainController
    {
        #region Variables

        /// <summary>
        /// The lock for the blockchain variables.
        /// Anyone touching the blockchains or their data should lock this object first.
        /// NEVER call any async methods after locking this, or you will get a deadlocked situation.
        /// </summary>
        public static object mBlockchainLock = new object();

        /// <summary>
        /// Gets the path for the local application data.
        /// </summary>
        static string appDataPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Contoso Media", "SYRITRA Vision DVR");

        /// <summary>
        /// The game key of the current game.
        /// </summary>
        static int _currentGameKey = -1;

        /// <summary>
        /// The latest guaranteed sync of the local blockchain with all other clients.
        /// Everything is typically added to this blockchain, although the BlockOperation might be a DELETE.
        /// </summary>
        static TagBlockchain mCurrentInjuryBlockchain = null;

        /// <summary>
        /// The latest sync of the blockchain with the database.
        /// This will never have delete operations, they are filtered at load.
        /// The play ID may be updated client-side for ease of use, but it is not written to the database until
        /// this blockchain is synced with the latest database chain.
        /// A confirmation is given when the database chain is the "same" as this one.
        /// </summary>
        static DatabaseTagBlockchain mLastDatabaseInjuryBlockchain = null;

        /// <summary>
        /// Returns the game key of the blockchain we are currently maintaining.
        /// </summary>
        public static int CurrentGameKey
        {
            get
            {
                return _currentGameKey;
            }
        }

        /// <summary>
        /// Returns the current game blockchain (synchronized locally even if not on DB)
        /// </summary>
        internal static TagBlockchain CurrentInjuryBlockchain
        {
            get
            {
                return mCurrentInjuryBlockchain;
            }
        }

        /// <summary>
        /// Returns the last known state of the database for this game (some blocks may not be synchronized to the DB)
        /// </summary>
        internal static DatabaseTagBlockchain LastDatabaseInjuryBlockchain
        {
            get
            {
                return mLastDatabaseInjuryBlockchain;
            }
        }

        /// <summary>
        /// Attempts to add a tag to the blockchain.
        /// In general, this will always succeed because we assume we are in the proper context of a new tag.
        /// </summary>
        /// <param name="videoTag"></param>
        /// <param name="videoTagType"></param>
        internal static void AddNode(VideoTag videoTag, VideoTagType videoTagType)
        {
            // An injury type paired with a tag that is not an InjuryTag falls through to the
            // PlayTag branch, or is ignored if it is neither type.
            if (videoTagType == VideoTagType.Injury && videoTag is InjuryTag)
            {
                InjuryTag injuryTag = videoTag as InjuryTag;
                var ipAddress = LocalNetworkUtil.GetLocalIpAddress();
                TagBlock block = new TagBlock
                {
                    TimeOfDay = videoTag.TimeOfDay,
                    PresentationTimeStamp = videoTag.PresentationTimeStamp,
                    SmpteTimecodeTicks = injuryTag.SmpteTimecode.Ticks,
                    TagBlockGuid = Guid.NewGuid(),
                    Operation = BlockOperation.Add,
                    IsConfirmed = false,
                    ClubCode = injuryTag.ClubCode,
                    PlayerName = injuryTag.PlayerName,
                    BodyPart = injuryTag.BodyPart,
                    BodyPartID = injuryTag.BodyPartID,
                    JerseyNumber = injuryTag.JerseyNumber,
                    OriginatingIP = ipAddress != null ? ipAddress.ToString() : null,
                    TagType = videoTagType,
                    GSISPlayerID = injuryTag.GSISPlayerID,
                    PlayID = injuryTag.PlayId
                };


                //Make sure this is really a unique ID (locked, as the UDP thread may be merging into the chain).
                lock (mBlockchainLock)
                {
                    while (mCurrentInjuryBlockchain.Any(x => x.TagBlockGuid == block.TagBlockGuid))
                    {
                        block.TagBlockGuid = Guid.NewGuid();
                    }
                }

                AddBlock(block);

                // The GUID is written back so the caller's tag can later be deleted or have its
                // play ID updated.
                videoTag.TagBlockGuid = block.TagBlockGuid;
            }
            else if (videoTag is PlayTag)
            {
                var ipAddress = LocalNetworkUtil.GetLocalIpAddress();
                TagBlock block = new TagBlock
                {
                    TimeOfDay = videoTag.TimeOfDay,
                    PresentationTimeStamp = videoTag.PresentationTimeStamp,
                    TagBlockGuid = Guid.NewGuid(),
                    Operation = BlockOperation.Add,
                    IsConfirmed = false,
                    OriginatingIP = ipAddress != null ? ipAddress.ToString() : null,
                    TagType = videoTagType,
                    PlayID = videoTag.PlayId
                };


                //Make sure this is really a unique ID (locked, as the UDP thread may be merging into the chain).
                lock (mBlockchainLock)
                {
                    while (mCurrentInjuryBlockchain.Any(x => x.TagBlockGuid == block.TagBlockGuid))
                    {
                        block.TagBlockGuid = Guid.NewGuid();
                    }
                }

                AddBlock(block);

                videoTag.TagBlockGuid = block.TagBlockGuid;
            }
        }

        /// <summary>
        /// Initializes the injury blockchain.
        /// This loads registers us with the web service callbacks.  
        /// It also initializes the local service.
        /// This must be called once during application startup.
        /// </summary>
        internal static void InitializeInjuryBlockchain()
        {
            WebServiceUtil.SubscribeToServer(CurrentGameKey);
            LocalMessageService.ReceivedLocalBlockchain += LocalMessageService_ReceivedLocalBlockchain;
            LocalMessageService.Default.Start();
        }

        /// <summary>
        /// Updates the play ID of a block.
        /// This does not check for uniqueness.
        /// </summary>
        /// <param name="tagBlockGuid">The block GUID to update.</param>
        /// <param name="playId">The new play ID.</param>
        internal static void UpdatePlayID(Guid tagBlockGuid, int playId)
        {
            Console.WriteLine("Obtaining lock 'mBlockchainLock'....");
            lock (mBlockchainLock)
            {
                Console.WriteLine("'mBlockchainLock' Obtained!  Begin Update Play ID....");

                //Update local blockchain
                TagBlock localBlock = mCurrentInjuryBlockchain.FirstOrDefault(x => x.TagBlockGuid.Equals(tagBlockGuid));
                if (localBlock != null)
                {
                    localBlock.PlayID = playId;
                }

                //Try to update the DB blockchain, if possible
                TagBlock dbBlock = mLastDatabaseInjuryBlockchain?.FirstOrDefault(x => x.TagBlockGuid.Equals(tagBlockGuid));
                if (dbBlock != null)
                {
                    dbBlock.PlayID = playId;
                    dbBlock.IsConfirmed = false;

                    //Finally, synchronize if needed
                    if (mLastDatabaseInjuryBlockchain.RequiresSyncTo)
                    {
                        WebServiceUtil.SyncToServer(Serialize.ToJson(mLastDatabaseInjuryBlockchain), mLastDatabaseInjuryBlockchain.GameKey.ToString());
                    }
                }
                Console.WriteLine("Play ID Update Complete.  'mBlockchainLock' Clearing....");
            }
            Console.WriteLine("'mBlockchainLock' Cleared!");
        }

        /// <summary>
        /// Returns the current tags for this game.
        /// </summary>
        /// <param name="videoTagType">The type of tags to return.</param>
        /// <returns></returns>
        internal static VideoTagCollection GetCurrentTags(VideoTagType videoTagType = VideoTagType.None)
        {
            // Locked, as the UDP thread may be merging a peer's chain into it.
            lock (mBlockchainLock)
            {
                return CurrentInjuryBlockchain?.GetTagsByType(videoTagType);
            }
        }

        /// <summary>
        /// Attempts to delete a tag from the blockchain.  
        /// This assumes the tag exists on the current blockchain, otherwise it will kill the client application.
        /// For security reasons, this needs to check that the tag exists on the client before calling this method.
        /// </summary>
        /// <param name="selectedItem">The tag to delete.</param>
        internal static void AddDeleteNode(InjuryTag selectedItem)
        {
            // A delete adds a new block that points at the target's GUID; the original block stays
            // in the chain.
            TagBlock blockToDelete = new TagBlock
            {
                TagBlockGuid = Guid.NewGuid(),
                Operation = BlockOperation.Delete,
                TargetGuid = selectedItem.TagBlockGuid,
                TimeOfDay = DateTime.UtcNow,
                IsConfirmed = false
            };

            //Make sure this is really a unique ID (locked, as the UDP thread may be merging into the chain).
            lock (mBlockchainLock)
            {
                while (mCurrentInjuryBlockchain.Any(x => x.TagBlockGuid == blockToDelete.TagBlockGuid))
                {
                    blockToDelete.TagBlockGuid = Guid.NewGuid();
                }
            }

            AddBlock(blockToDelete);
        }

        /// <summary>
        /// Changes the current game key, and loads the blockchains with the matching game key.
        /// </summary>
        /// <param name="gameKey">The game key of the new blockchains to load.</param>
        internal static async void ChangeGameKeyAndLoad(int gameKey)
        {
            //Change
            _currentGameKey = gameKey;
            // Both chains are cleared before loading; a failed local load starts an empty chain.
            mCurrentInjuryBlockchain = null;
            mLastDatabaseInjuryBlockchain = null;

            //Load
            try
            {
                // A load failure is swallowed here, so the game still changes and listeners are
                // still notified with whatever chains could be loaded.
                mCurrentInjuryBlockchain = TagBlockchain.GetLocalBlockchain(gameKey, appDataPath);
            }
            catch
            {
                Console.WriteLine("Failed to load local blockchain.  Continue...");
                mCurrentInjuryBlockchain = new TagBlockchain { GameKey = gameKey };
            }

            try
            {
                // This await happens before the lock is taken, as the lock rule requires; awaiting
                // inside a lock statement is not allowed in C# anyway.
                mLastDatabaseInjuryBlockchain = await WebServiceUtil.GetBlockchain(gameKey);
            }
            catch
            {
                Console.WriteLine("Failed to load database blockchain.  Continue...");
            }

            //Sync
            Console.WriteLine("Obtaining lock 'mBlockchainLock'....");
            // As an async void method, any exception thrown past this point cannot be caught by
            // the caller.
            lock (mBlockchainLock)
            {
                Console.WriteLine("'mBlockchainLock' Obtained!  Begin Game Change....");
                if (mLastDatabaseInjuryBlockchain != null && mLastDatabaseInjuryBlockchain.ValidateBlockchain())
                {
                    Console.WriteLine("DB Chain valid.  Syncing with local...");
                    mCurrentInjuryBlockchain.SyncBlockchains(mLastDatabaseInjuryBlockchain);
                    if (mLastDatabaseInjuryBlockchain.RequiresSyncTo)
                    {
                        WebServiceUtil.SyncToServer(Serialize.ToJson(mLastDatabaseInjuryBlockchain), mLastDatabaseInjuryBlockchain.GameKey.ToString());
                    }
                }
                Console.WriteLine("Game Change Complete.  'mBlockchainLock' Clearing....");
            }
            Console.WriteLine("'mBlockchainLock' Cleared!");

            //Let the caller know we are done
            TagAPI.OnInjuryBlockchainUpdated(gameKey);
        }

        /// <summary>
        /// Changes the current game key, and loads the blockchains with the matching game key.
        /// </summary>
        /// <param name="gameKey">The game key of the new blockchains to load.</param>
        internal static async Task ChangeGameKeyAndLoadAsync(int gameKey)
        {
            //Change
            _currentGameKey = gameKey;
            // The fields are reset before the await, so readers on other threads can see null
            // chains until loading ends.
            mCurrentInjuryBlockchain = null;
            mLastDatabaseInjuryBlockchain = null;

            //Load
            try
            {
                // On failure the current chain starts empty, as when no chain was saved.
                mCurrentInjuryBlockchain = TagBlockchain.GetLocalBlockchain(gameKey, appDataPath);
            }
            catch
            {
                Console.WriteLine("Failed to load local blockchain.  Continue...");
                mCurrentInjuryBlockchain = new TagBlockchain { GameKey = gameKey };
            }

            // This runs the same steps as ChangeGameKeyAndLoad, and it returns a Task the caller
            // can await.
            if (System.Diagnostics.Debugger.IsAttached)
            {
                Console.WriteLine("Start thread: WebServiceUtil.GetBlockchain(" + gameKey + ")");
            }
            try
            {
                mLastDatabaseInjuryBlockchain = await WebServiceUtil.GetBlockchain(gameKey);
            }
            catch(Exception ex)
            {
                Console.WriteLine(ex.Message);
                Console.WriteLine("Failed to load database blockchain.  Continue...");
            }

            //Sync
            lock (mBlockchainLock)
            {
                if (mLastDatabaseInjuryBlockchain != null && mLastDatabaseInjuryBlockchain.ValidateBlockchain())
                {
                    if (System.Diagnostics.Debugger.IsAttached)
                    {
                        Console.WriteLine("DB Chain valid.  Syncing with local...");
                    }
                    mCurrentInjuryBlockchain.SyncBlockchains(mLastDatabaseInjuryBlockchain);
                    if (mLastDatabaseInjuryBlockchain.RequiresSyncTo)
                    {
                        WebServiceUtil.SyncToServer(Serialize.ToJson(mLastDatabaseInjuryBlockchain), mLastDatabaseInjuryBlockchain.GameKey.ToString());
                    }
                }
            }

            //Let the caller know we are done
            TagAPI.OnInjuryBlockchainUpdated(gameKey);
        }

        /// <summary>
        /// Syncs the current blockchain with the data in the database.
        /// </summary>
        internal static async Task SyncBlockchainAsync()
        {
            // This stays null when the web call fails, so the locked section below only logs, and
            // the saved database chain and the file are left unchanged.
            DatabaseTagBlockchain databaseChain = null;

            Console.WriteLine("Start thread: WebServiceUtil.GetBlockchain(" + CurrentGameKey + ")");
            try
            {
                // The fetch runs outside the lock, so blocks added while it is in flight are
                // merged in by SyncBlockchains.
                databaseChain = await WebServiceUtil.GetBlockchain(CurrentGameKey);
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                Console.WriteLine("Failed to load database blockchain.  Continue...");
            }

            Console.WriteLine("Obtaining lock 'mBlockchainLock'....");
            lock (mBlockchainLock)
            {
                Console.WriteLine("'mBlockchainLock' Obtained!  Begin Validate/Sync....");
                Console.WriteLine("Current Injury Blockchain: " + Serialize.ToJson(mCurrentInjuryBlockchain));
                if (databaseChain != null)
                {
                    if (databaseChain.ValidateBlockchain())
                    {
                        if (System.Diagnostics.Debugger.IsAttached)
                        {
                            Console.WriteLine("DB Chain valid.  Syncing with local...");
                        }
                        mCurrentInjuryBlockchain.SyncBlockchains(databaseChain);
                        if (databaseChain.RequiresSyncTo)
                        {
                            WebServiceUtil.SyncToServer(Serialize.ToJson(databaseChain), databaseChain.GameKey.ToString());
                        }

                        //Write out the current local blockchain (to a file)
                        mLastDatabaseInjuryBlockchain = databaseChain;
                        // The file is written only after a valid database sync, so blocks added
                        // locally without a sync are not saved to disk by this method.
                        VideoTagCore.Util.FileSystemUtil.WriteLocalInjuryBlockchainJson(Serialize.ToJson(mCurrentInjuryBlockchain), mCurrentInjuryBlockchain.GameKey.ToString(), appDataPath);
                    }
                    else
                    {
                        Console.WriteLine("WARNING: Database chain invalid.  This should not happen.");
                        Console.WriteLine("Database Chain: " + Serialize.ToJson(databaseChain));
                    }
                }
                Console.WriteLine("Sync Complete. 'mBlockchainLock' Clearing....");
            }
            Console.WriteLine("'mBlockchainLock' Cleared!");
        }

        /// <summary>
        /// Adds a block to the local blockchain and pushes it to the other clients.
        /// </summary>
        /// <param name="newBlock">The block to add.</param>
        static void AddBlock(TagBlock newBlock)
        {
            lock (mBlockchainLock)
            {
                //Set the previous hash to the hash of the latest block
                newBlock.PreviousHash = mCurrentInjuryBlockchain.Count > 0 ? mCurrentInjuryBlockchain.Last().Hash() : "0";

                //Add to local
                mCurrentInjuryBlockchain.Add(newBlock);

                //Sync with other clients
                LocalMessageService.Default.SendPush(mCurrentInjuryBlockchain.GameKey, Serialize.ToJson(mCurrentInjuryBlockchain));
            }

            //Notify any waiters that the blockchain has changed
            TagAPI.OnInjuryBlockchainUpdated(CurrentGameKey);
        }

        /// <summary>
        /// Callback for the local service "Durable Duplex" client, which is the client that receives
        /// 'push' messages from other clients.
        /// </summary>
        static void LocalMessageService_ReceivedLocalBlockchain(object sender, TagBlockchain e)
        {
            // Pushes that arrive before any game is loaded are dropped, not queued.
            if (mCurrentInjuryBlockchain != null)
            {
                Console.WriteLine("Obtaining lock 'mBlockchainLock'....");
                lock (mBlockchainLock)
                {
                    Console.WriteLine("'mBlockchainLock' Obtained!  Begin Sync....");
                    Console.WriteLine("Current Injury Blockchain: " + Serialize.ToJson(mCurrentInjuryBlockchain));
                    // Every push is merged into the current chain without checking its game key
                    // here.
                    mCurrentInjuryBlockchain.SyncBlockchains(e);
                    Console.WriteLine("Sync Complete. 'mBlockchainLock' Clearing....");
                }
                Console.WriteLine("'mBlockchainLock' Cleared!");

                //Notify any waiters that the blockchain has changed
                TagAPI.OnInjuryBlockchainUpdated(CurrentGameKey);
            }
        }

        #endregion Variables
    }
}
