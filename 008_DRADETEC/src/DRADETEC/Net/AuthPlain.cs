/*
 * Drives an SMTP PLAIN login as a small state machine. Greeting supplies the EHLO line, then each
 * server reply goes to Connection, which returns true while it has another request to send. Phase
 * 0 sends AUTH PLAIN, phase 1 sends the credentials after a 334 reply, phase 2 records success on
 * a 235 reply, and phase 3 ends the exchange. Initialize must run before the exchange can start
 * again.
 */
using System;

namespace DRADETEC.Net
{
	public class AuthPlain : ISmtpLogon
	{
		//========
		// var
		//========
		private string username;
		private string password;
		private int phase;
		private bool logon;

		//========
		// cons
		//========
		public AuthPlain(string UserID, string Password)
		{
			this.username = UserID;
			this.password = Password;

			phase = 0;
			logon = false;
		}

		//========
		// ISmtpLogin
		//========
		string ISmtpLogon.Greeting(string responce)
		{
			return "EHLO " + System.Net.Dns.GetHostName();
		}
		bool ISmtpLogon.Connection(string responce, out string request, out string mime)
		{
			switch (phase)
			{
				case 0:
					request = "AUTH PLAIN";
					mime = null;
					phase = 1;
					return true;

				case 1:
					if (responce.StartsWith("334"))
					{
						// The username fills both NUL-separated fields ahead of the password, and
						// ASCII encoding turns any non-ASCII character into '?'.
						request = Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(username + "\0" + username + "\0" + password));
						mime = null;
						phase = 2;
						return true;
					}
					else
					{
						request = null;
						mime = null;
						phase = 3;
						return false;
					}

				case 2:
					if (responce.StartsWith("235"))
					{
						request = null;
						mime = null;
						phase = 3;
						logon = true;
					}
					else
					{
						request = null;
						mime = null;
						phase = 3;
					}
					return false;

				default:
					request = null;
					mime = null;
					return false;
			}
		}
		bool ISmtpLogon.Logon
		{
			get { return logon; }
		}
		void ISmtpLogon.Initialize()
		{
			phase = 0;
			logon = false;
		}
	}
}
