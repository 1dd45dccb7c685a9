using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.Threading.Tasks;
using VideoTagAPI.VideoTagService;
using VideoTagCore;

namespace VideoTagAPI
{
	/// <summary>
	/// Static gateway to the duplex VideoTag service; one client and one callback context are
	/// shared across the process.
	/// </summary>
	public class WebServiceUtil
	{
		#region 'Global Members'

		// This event handler can be put in another place.
		public static event EventHandler<DatabaseTagBlockchain> DatabaseBlockchainArrived;

		/// <summary>
		/// Fire the event handler to show that the values have been updated
		/// </summary>
		/// <param name="databaseInjuryBlockchain">The InjuryChain object from the Database</param>
		public static void OnDatabaseBlockchainArrived(DatabaseTagBlockchain databaseInjuryBlockchain)
		{
			DatabaseBlockchainArrived?.Invoke(null, databaseInjuryBlockchain);
		}
		#endregion 'Global Members'

		#region 'Web Service'

		static ServiceCallback SCB;
		static InstanceContext context;
		static VideoTagServiceClient mService;

		/// <summary>
		/// Shared by the callback thread and the callers, so it is only touched under
		/// databaseReturnedQueueLock.
		/// </summary>
		static Queue<TaskCompletionSource<DatabaseTagBlockchain>> databaseReturnedQueue = new Queue<TaskCompletionSource<DatabaseTagBlockchain>>();
		static object databaseReturnedQueueLock = new object();
		static object serviceCheckLock = new object();

		static WebServiceUtil()
		{
			// Enables TLS 1.1 and 1.2, which are not on by default in .NET Framework 4.5, before
			// the first client is created.
			System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls | System.Net.SecurityProtocolType.Tls11 | System.Net.SecurityProtocolType.Tls12;

			SCB = new ServiceCallback();
			context = new InstanceContext(SCB);
			mService = new VideoTagServiceClient(context);

			DatabaseBlockchainArrived += WebServiceUtil_DatabaseBlockchainArrived;
		}

		/// <summary>
		/// Completes every waiting GetBlockchain call for the chain's game with that chain; calls for
		/// other games stay queued. A null chain cancels them all instead, so the callers get null.
		/// </summary>
		private static void WebServiceUtil_DatabaseBlockchainArrived(object sender, DatabaseTagBlockchain databaseTagBlockchain)
		{
			lock (databaseReturnedQueueLock)
			{
				if (databaseTagBlockchain != null)
				{
					// Tags that came from the database are marked confirmed before any caller sees
					// them.
					foreach (TagBlock tagBlock in databaseTagBlockchain)
					{
						tagBlock.IsConfirmed = true;
					}

					var otherGames = new List<TaskCompletionSource<DatabaseTagBlockchain>>();
					while (databaseReturnedQueue.Count > 0)
					{
						TaskCompletionSource<DatabaseTagBlockchain> databaseReturned = databaseReturnedQueue.Dequeue();
						// Each source holds the game key it asked for as its state.
						if (databaseReturned != null && !databaseTagBlockchain.GameKey.Equals(databaseReturned.Task.AsyncState))
						{
							otherGames.Add(databaseReturned);
							continue;
						}
						databaseReturned?.TrySetResult(databaseTagBlockchain);
					}
					otherGames.ForEach(databaseReturnedQueue.Enqueue);
				}
				else
				{
					while (databaseReturnedQueue.Count > 0)
					{
						TaskCompletionSource<DatabaseTagBlockchain> databaseReturned = databaseReturnedQueue.Dequeue();
						databaseReturned?.TrySetCanceled();
					}
				}
			}

		}

		/// <summary>
		/// Each call queues its own completion source, so concurrent callers for different game
		/// keys each receive the first chain of their own game. Returns null if the wait is cancelled or
		/// the request throws.
		/// </summary>
		public static async Task<DatabaseTagBlockchain> GetBlockchain(int gameKey)
		{
			// Run a check to ensure the service is connected to the server.
			try
			{
				RunServiceCheck();
			}
			catch { }

			// for service debugging
			Console.WriteLine("Web Service Method: GetBlockchain");

			DatabaseTagBlockchain blockchainArray = null;
			try
			{
				if (System.Diagnostics.Debugger.IsAttached)
				{
					Console.WriteLine("Start Thread: mService.GetBlockchainAsync(" + gameKey + ")");
				}

				// Create a new TaskCompletionSource that will be "triggered" on DatabaseBlockchainArrived event
				TaskCompletionSource<DatabaseTagBlockchain> databaseReturned = new TaskCompletionSource<DatabaseTagBlockchain>(gameKey);
				// The source is queued before the request goes out, so a reply that arrives
				// quickly still finds a waiter.
				lock (databaseReturnedQueueLock)
				{
					databaseReturnedQueue.Enqueue(databaseReturned);
				}

				// Invoke the Service Method to request the DatabaseTagBlockchain
				mService.GetBlockchain(gameKey.ToString());

				// Wait for the response...
				if (System.Diagnostics.Debugger.IsAttached)
				{
					Console.WriteLine("Start Thread: databaseReturned.Task");
				}

				// Return the DatabaseTagBlockchain
				blockchainArray = await databaseReturned.Task;
			}
			catch { }

			return blockchainArray;
		}


		internal static CommunicationState GetServiceState()
		{
			return mService.State;
		}

		/// <summary>
		/// Tries Open on the existing client first. If it is still not open, the client is replaced
		/// with a new one on the same callback context, so the callback object survives the
		/// reconnect.
		/// </summary>
		private static void RunServiceCheck()
		{
			// SERVICE DEBUG...
			if (System.Diagnostics.Debugger.IsAttached)
			{
				Console.WriteLine("RunServiceCheck()");
			}

			// Check the Connection State
			lock (serviceCheckLock)
			if (GetServiceState() != CommunicationState.Opened && GetServiceState() != CommunicationState.Opening)
			{
				// Try to reconnect to the WCF Service...
				try
				{
					mService.Open();
				}
				catch
				{
					// Service offline...
					if (System.Diagnostics.Debugger.IsAttached)
					{
						Console.WriteLine("Failed to open web service client.  Attempt re-open.");
					}
				}

				// Check the connection state...
				if (GetServiceState() != CommunicationState.Opened && GetServiceState() != CommunicationState.Opening)
				{
					// Attempt to re-open the connection...
					try
					{
						mService.Close();
					}
					catch { }

					// A failed open leaves the client unusable, so a fresh client is built. This
					// Open is not caught, so callers see the exception.
					mService = null;
					mService = new VideoTagServiceClient(context);
					mService.Open();

					// SERVICE DEBUG...
					if (System.Diagnostics.Debugger.IsAttached)
					{
						Console.WriteLine("SUCCESS: Re-opened service connection");
					}

					// A new client starts a new session, so the subscription is requested again.
					mService.SubscribeAsync();
				}
			}
		}
		/// <summary>
		/// Invoke the VideoTagService to Sync data back to the Server
		/// </summary>
		/// <param name="dbChainJson">JSON Encoded blockchain</param>
		/// <param name="dbChainGameKey">The game key of the blockchain</param>
		/// <returns>Always false.</returns>
		internal static bool SyncToServer(string dbChainJson, string dbChainGameKey)
		{
			// Run a check to ensure the service is connected to the server.
			try
			{
				RunServiceCheck();
			}
			catch
			{
				Console.WriteLine("ERROR: Service Check Failed.  Service offline");
			}

			// for service debugging
			Console.WriteLine("Web Service Method: SyncToServer");

			// Invoke the Service Method to initiate the database writes...
			try
			{
				mService.SyncToServer(dbChainJson, dbChainGameKey);
			}
			catch (Exception ex)
			{
				Console.WriteLine(ex.Message);
			}
			return false;
		}

		/// <summary>
		/// The heartbeat is started only once, after the first successful Subscribe; a failure here
		/// leaves it stopped.
		/// </summary>
		internal static void SubscribeToServer(int currentGameKey)
		{
			// Run a check to ensure the service is connected to the server.
			try
			{
				RunServiceCheck();

				// WCF Service Method Call
				if (System.Diagnostics.Debugger.IsAttached)
				{
					Console.WriteLine("Web Service Method: Subscribe");
				}

				mService.Subscribe();
				if (!WebServiceHeartbeat.Running)
				{
					WebServiceHeartbeat.Start(heartbeatTimer_Elapsed);
				}
			}
			catch
			{
				Console.WriteLine("INFO: Service Check Failed.  Service Offline");
			}
		}
			
		#region 'WCF Heartbeat'

		/// <summary>
		/// Runs on a timer thread and also when the system resumes, unlocks, or the network
		/// changes. Reconnecting and resubscribing keeps the session alive.
		/// </summary>
		private static void heartbeatTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
		{
			Console.WriteLine("Begin Web Service Heartbeat...");
			try
			{
				RunServiceCheck();
				mService.SubscribeAsync();
				Console.WriteLine("SUCCESS: Web Service Heartbeat");
			}
			catch(Exception ex)
			{
				Console.WriteLine("FAIL: Web Service Heartbeat. " + ex.Message);
			}
		}

		#endregion 'WCF Heartbeat'
		#endregion 'WEB SERVICE
	}
}
