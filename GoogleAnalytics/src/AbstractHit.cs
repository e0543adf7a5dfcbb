/*
 * Sends analytics hits to the collect endpoint as form-encoded POST bodies. Each hit keeps its own
 * parameter collection. The constructor fills in version, client, tracking, application name and
 * version from the static defaults, and each subclass adds a "t" hit type and its own fields. Send
 * does nothing until Enabled is true; otherwise it joins the parameters and writes them on a
 * thread-pool thread. In-flight requests are kept in a static list so AbortPendingRequests can
 * cancel them.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Windows.Forms;

namespace GoogleAnalytics
{
	public abstract class AbstractHit
	{
		/// <summary>
		/// Type returns one of these for each subclass, but Send never transmits it; the receiver
		/// sees only the "t" parameter that each constructor writes.
		/// </summary>
		public enum HitType : int
		{
			PageView,
			ScreenView,
			Event,
			Transaction,
			Item,
			Social,
			Exception,
			Timing,
			UserType = 100
		}

		private static readonly Uri REQUEST_URI = new Uri("https://ssl.google-analytics.com/collect");
		/// <summary>
		/// Assigned again in the static constructor on Unix hosts whose /etc/lsb-release gives both
		/// DISTRIB_ID and DISTRIB_RELEASE, so this value applies only elsewhere.
		/// </summary>
		private static readonly string UserAgent = string.Format("Mozilla/4.0 ({0}; .NET CLR {1})", Environment.OSVersion, Environment.Version);

		/// <summary>
		/// Every access locks on the list itself, because sends run on thread-pool threads.
		/// </summary>
		private static List<WebRequest> openRequests = new List<WebRequest>();

		static AbstractHit()
		{
			// Sending is off by default, so Send silently drops every hit until Enabled is set to
			// true.
			Enabled = false;

			IsMonoRuntime = System.Type.GetType("Mono.Runtime") != null;

			if (Environment.OSVersion.Platform == PlatformID.Unix)
			{
				// find the lsb_release file in linux distro
				if (File.Exists("/etc/lsb-release"))
				{
					Dictionary<string, string> linuxInfo = new Dictionary<string, string>();

					string[] lines = File.ReadAllLines("/etc/lsb-release");
					foreach (var line in lines)
					{
						if (!String.IsNullOrEmpty(line))
						{
							// For example, "DISTRIB_RELEASE=1.0" gives the key DISTRIB_RELEASE and
							// the value 1.0; a line without '=' yields one part and is skipped.
							var keyvalue = line.Split('=');
							if (keyvalue.Length >= 2)
							{
								// A repeated key keeps its last value, and a value containing '=' keeps
								// only the part before the second '='.
								linuxInfo[keyvalue[0]] = keyvalue[1];

							}
						}
					}
					// If either key is absent, the default UserAgent is kept.
					if (linuxInfo.ContainsKey("DISTRIB_ID") && linuxInfo.ContainsKey("DISTRIB_RELEASE"))
						UserAgent = string.Format("Mozilla/4.0 (Linux; {0} {1}; .NET CLR {2};)", linuxInfo["DISTRIB_ID"], linuxInfo["DISTRIB_RELEASE"], Environment.Version);
				}

			}
		}

		/// <summary>
		/// Aborts each registered request under the lock. A request still waiting on its stream
		/// then fails with a WebException, which WriteHitRequestBody catches before its finally
		/// block removes the request.
		/// </summary>
		public static void AbortPendingRequests()
		{
			lock (openRequests)
			{
				var i = 0;
				while (i < openRequests.Count)
				{
					openRequests[i].Abort();
					i++;
				}
			}
		}

		public abstract HitType Type
		{
			get;
		}

		/// <summary>
		/// Sends the UI culture, screen size and colour depth, e.g. "sr" is "1920x1080" and "sd" is
		/// "32" on such a display. Hit's constructor throws if the default application name or
		/// version is unset.
		/// </summary>
		public static void StartSession()
		{
			Hit startSessionHit = new Hit();
			startSessionHit["t"] = "event";
			startSessionHit["ec"] = "Session";
			startSessionHit["ea"] = "Start";
			startSessionHit["sc"] = "start";
			startSessionHit["ul"] = CultureInfo.InstalledUICulture.Name;
			startSessionHit["sr"] = string.Format("{0}x{1}", Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height);
			startSessionHit["sd"] = Screen.PrimaryScreen.BitsPerPixel.ToString();
			startSessionHit.Send();

		}

		public static void EndSession()
		{
			Hit endsession = new Hit();
			endsession["t"] = "event";
			endsession["ec"] = "Session";
			endsession["ea"] = "End";
			endsession["sc"] = "end";
			endsession.Send();
		}

		public int Version
		{
			get { return 1; }
		}

		public Guid ClientId
		{
			get
			{
				return new Guid(m_Parameters["cid"]);
			}
			set
			{
				m_Parameters["cid"] = value.ToString();
			}
		}

		public string TrackingId
		{
			get
			{
				return m_Parameters["tid"];
			}
			set
			{
				m_Parameters["tid"] = value;
			}
		}

		public string ApplicationName
		{
			get
			{
				return m_Parameters["an"];
			}
			set
			{
				m_Parameters["an"] = value;
			}
		}

		/// <summary>
		/// Stored as a dotted string, e.g. 1.2.3 becomes "1.2.3", and parsed again on each read.
		/// </summary>
		public Version ApplicationVersion
		{
			get
			{
				return new Version(m_Parameters["av"]);
			}
			set
			{
				m_Parameters["av"] = value.ToString();
			}
		}

		/// <summary>
		/// Holds every parameter that Send transmits. Assigning through the indexer replaces an
		/// existing value, and enumeration follows insertion order, so v, cid, tid, an and av lead
		/// the body.
		/// </summary>
		protected NameValueCollection m_Parameters = new NameValueCollection();

		public static Guid DefaultClientId
		{
			get;
			set;
		}

		public static string DefaultTrackingId
		{
			get;
			set;
		}

		public static string DefaultApplicationName
		{
			get;
			set;
		}

		public static Version DefaultApplicationVersion
		{
			get;
			set;
		}

		public static bool Enabled
		{
			get;
			set;
		}

		private static bool IsMonoRuntime
		{
			get;
			set;
		}

		/// <summary>
		/// Subclass constructors chain here implicitly, so every hit starts from the static
		/// defaults.
		/// </summary>
		public AbstractHit() : this(DefaultClientId, DefaultTrackingId) { }

		public AbstractHit(Guid clientId) : this(clientId, DefaultTrackingId) { }

		public AbstractHit(string trackingId) : this(DefaultClientId, trackingId) { }

		/// <summary>
		/// A missing default throws before any parameter is written. A null trackingId is stored as
		/// null and later sent as an empty "tid".
		/// </summary>
		public AbstractHit(Guid clientId, string trackingId)
		{
			if (DefaultApplicationName == null)
				throw new InvalidOperationException("AbstractHit.DefaultApplicationName must be set before instantiating any hit types.");

			if (DefaultApplicationVersion == null)
				throw new InvalidOperationException("AbstractHit.DefaultApplicationVersion must be set before instantiating any hit types.");

			m_Parameters["v"] = "1";
			ClientId = clientId;
			TrackingId = trackingId;
			ApplicationName = DefaultApplicationName;
			ApplicationVersion = DefaultApplicationVersion;
		}

		/// <summary>
		/// Builds the body on the caller's thread, e.g.
		/// "v=1&amp;cid=...&amp;an=My%20App&amp;av=1.0&amp;t=event". BeginInvoke then runs
		/// WriteHitRequestBody on the thread pool, and the delegate itself is passed as state so
		/// the callback can end the call.
		/// </summary>
		public void Send()
		{
			if (!Enabled)
				return;

			List<string> hitBuilder = new List<string>();

			// Enumerating a NameValueCollection yields keys, so each value is looked up by its
			// key. A value set to null is sent as empty.
			foreach (var parameter in m_Parameters)
			{
				hitBuilder.Add(string.Format("{0}={1}", Uri.EscapeDataString(parameter.ToString()), Uri.EscapeDataString(m_Parameters[parameter.ToString()] ?? string.Empty)));
			}
			var hitRequestBody = String.Join("&", hitBuilder.ToArray());
			Action<string> act = new Action<string>(WriteHitRequestBody);
			act.BeginInvoke(hitRequestBody, new AsyncCallback(EndWriteHitRequestBody), act);
		}


		/// <summary>
		/// For the collect host, any error other than a chain error fails. A chain error passes
		/// unless some status other than RevocationStatusUnknown is present and an online rebuild
		/// of the whole chain fails. For example, a chain whose only status is
		/// RevocationStatusUnknown is accepted without a rebuild.
		/// </summary>
		public bool MyRemoteCertificateValidationCallback(System.Object sender,X509Certificate certificate, X509Chain chain,SslPolicyErrors sslPolicyErrors)
				{
				bool isOk = true;
				// The callback is process-wide, so connections to other hosts keep the default check.
				string host = sender is WebRequest ? ((WebRequest)sender).RequestUri.Host : sender as string;
				if (host != REQUEST_URI.Host)
					return sslPolicyErrors == SslPolicyErrors.None;
				// If there are errors in the certificate chain, look at each error to determine the cause.
				if (sslPolicyErrors != SslPolicyErrors.None) {
					if ((sslPolicyErrors & ~SslPolicyErrors.RemoteCertificateChainErrors) != SslPolicyErrors.None || chain == null)
						return false;
					for (int i=0; i<chain.ChainStatus.Length; i++) {
								if (chain.ChainStatus[i].Status != X509ChainStatusFlags.RevocationStatusUnknown) {
									chain.ChainPolicy.RevocationFlag = X509RevocationFlag.EntireChain;
									chain.ChainPolicy.RevocationMode = X509RevocationMode.Online;
									chain.ChainPolicy.UrlRetrievalTimeout = new TimeSpan(0, 1, 0);
									chain.ChainPolicy.VerificationFlags = X509VerificationFlags.NoFlag;
											bool chainIsValid = chain.Build ((X509Certificate2)certificate);
									if (!chainIsValid) {
										isOk = false;
									}
								}
							}
						}
						return isOk;
					}

		/// <summary>
		/// Only WebException is caught and written to the console; any other exception reaches
		/// EndInvoke. On the Mono path request stays null, so the final Remove changes nothing.
		/// </summary>
		private void WriteHitRequestBody(string urlQuery)
		{
			WebRequest request = null;
			try
			{
				if (IsMonoRuntime)
				{
					// Work around for Mono issues: "The authentication or decryption has failed"
					// Instead, be a bit more permissive towards server certificate validation (for Mono Runtime only)
					using (var client = new WebClient())
					{

							// Sets the process-wide callback; it relaxes the check for the hit's own
							// host only.
							System.Net.ServicePointManager.ServerCertificateValidationCallback = new RemoteCertificateValidationCallback(MyRemoteCertificateValidationCallback);
						client.Headers.Add(HttpRequestHeader.UserAgent, UserAgent);
						client.UploadString (REQUEST_URI, urlQuery);
					}

				}
				else
				{
					// Lets an authenticating default proxy accept the request with the current
					// user's credentials.
					WebRequest.DefaultWebProxy.Credentials = CredentialCache.DefaultNetworkCredentials;
					request = WebRequest.Create(REQUEST_URI);
					// The request is registered before any network work, so AbortPendingRequests
					// can cancel it while it connects or writes.
					lock (openRequests) openRequests.Add(request);
					(request as HttpWebRequest).UserAgent = UserAgent;
					request.Method = "POST";
					request.ContentType = "application/x-www-form-urlencoded";
					(request as HttpWebRequest).Host = REQUEST_URI.Host;
					// ASCII suffices because Send escaped every key and value with
					// Uri.EscapeDataString.
					byte[] data = Encoding.ASCII.GetBytes(urlQuery);
					request.ContentLength = data.Length;
					bool isOpen;
					lock (openRequests) isOpen = openRequests.Contains(request);
					if (isOpen)
					{
						using (Stream stream = request.GetRequestStream())
						{
							stream.Write(data, 0, data.Length);
							stream.Close();
						}
					}
				}
			}
			catch (WebException e)
			{
				Console.WriteLine(e);
			}
			finally
			{
				lock (openRequests) openRequests.Remove(request);
			}
		}

		/// <summary>
		/// EndInvoke rethrows here any exception that WriteHitRequestBody let escape.
		/// </summary>
		private void EndWriteHitRequestBody(System.IAsyncResult iar)
		{
			var act = (Action<string>)iar.AsyncState;
			act.EndInvoke(iar);
		}

	}
}
