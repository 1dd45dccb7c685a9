/*
 * Keeps a web service connection alive by running one stored handler every 30 minutes and also at
 * once when network availability or address changes, the machine resumes, or a user logs on or
 * unlocks. The system event hooks are attached on first use of the class, but they do nothing
 * until Start stores the handler.
 */
using System;
using System.Timers;
using Microsoft.Win32;
using System.Net.NetworkInformation;

namespace VideoTagAPI
{
	internal class WebServiceHeartbeat
	{
		private static System.Timers.Timer heartbeatTimer = new System.Timers.Timer();
		/// <summary>
		/// Null until Start runs, so the `?.Invoke` calls below skip any event that arrives
		/// earlier.
		/// </summary>
		private static Action<object, ElapsedEventArgs> heartbeatTimerHandler;

		static WebServiceHeartbeat()
		{
			NetworkChange.NetworkAvailabilityChanged += NetworkChange_NetworkAvailabilityChanged;
			NetworkChange.NetworkAddressChanged += NetworkChange_NetworkAddressChanged;
			
			SystemEvents.PowerModeChanged += SystemEvents_PowerModeChanged;
			SystemEvents.SessionSwitch += SystemEvents_SessionSwitch;
		}

		private static void SystemEvents_SessionSwitch(object sender, SessionSwitchEventArgs e)
		{
			if(e.Reason == SessionSwitchReason.SessionLogon || e.Reason == SessionSwitchReason.SessionUnlock)
			{
				Console.WriteLine("INFO: Web Service Heartbeat due to Session Logon or Unlock.");
				// Event-driven calls pass null event args, so the handler must not read them.
				heartbeatTimerHandler?.Invoke(sender, null);
			}
		}

		private static void SystemEvents_PowerModeChanged(object sender, PowerModeChangedEventArgs e)
		{
			if(e.Mode == PowerModes.Resume)
			{
				Console.WriteLine("INFO: Web Service Heartbeat due to Power Mode Resume.");
				heartbeatTimerHandler?.Invoke(sender, null);
			}
		}

		private static void NetworkChange_NetworkAddressChanged(object sender, EventArgs e)
		{
			Console.WriteLine("INFO: Web Service Heartbeat due to Network Address change.");
			heartbeatTimerHandler?.Invoke(sender, null);
		}

		private static void NetworkChange_NetworkAvailabilityChanged(object sender, NetworkAvailabilityEventArgs e)
		{
			Console.WriteLine("INFO: Web Service Heartbeat due to Network Availability change.");
			heartbeatTimerHandler?.Invoke(sender, null);
		}

		#region 'Heartbeat Timer'

		public static bool Running
		{
			get { return heartbeatTimer.Enabled; }
		}

		internal static void Start(Action<object, ElapsedEventArgs> heartbeatTimer_Elapsed)
		{
			// 1000 ms × 60 × 30 = 1,800,000 ms, which is 30 minutes; AutoReset repeats the tick.
			heartbeatTimer.Interval = (1000 * 60 * 30);
			heartbeatTimer.AutoReset = true;
			// Handlers add up across calls, so the caller only calls Start while Running is false.
			heartbeatTimer.Elapsed += new ElapsedEventHandler(heartbeatTimer_Elapsed);

			heartbeatTimerHandler = heartbeatTimer_Elapsed;

			heartbeatTimer.Start();
		}

		#endregion 'Heartbeat Timer'
	}
}
