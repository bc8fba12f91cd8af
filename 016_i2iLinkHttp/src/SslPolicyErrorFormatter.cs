/*
 * Turns the SslPolicyErrors flags from a server certificate check into a list of readable
 * messages, built once in the constructor and read through Messages. Chain errors are expanded per
 * chain element by X509ChainErrorFormatter, and name mismatch and a missing certificate each add
 * one localized resource string, in that order.
 */
using System.Collections.Generic;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using i2.iLink.Http.Resources;

namespace i2.iLink.Http
{
	/// <summary>
	/// Error fomatter that provides usable message information based on SslPolicyErrors
	/// </summary>
	internal class SslPolicyErrorFormatter
	{
		private readonly IList<string> _Messages = new List<string>();

		internal SslPolicyErrorFormatter(SslPolicyErrors errors, X509Chain chain)
		{
			// test for Chain errors
			if ((SslPolicyErrors.RemoteCertificateChainErrors & errors) == SslPolicyErrors.RemoteCertificateChainErrors)
			{
				// The chain is read only when the chain-error flag is set, so with no flags set
				// the list stays empty and the chain is never touched.
				X509ChainErrorFormatter chainErrors = new X509ChainErrorFormatter(chain);
				foreach(string s in chainErrors.Messages)
				{
					_Messages.Add(s);
				}
			}

			// test for Mismatch
			if ((SslPolicyErrors.RemoteCertificateNameMismatch & errors) == SslPolicyErrors.RemoteCertificateNameMismatch)
			{
				_Messages.Add(iLinkResourceManager.GetString("SslPolicyErrors_RemoteCertificateNameMismatch"));
			}

			// test for Not Available Error
			if ((SslPolicyErrors.RemoteCertificateNotAvailable & errors) == SslPolicyErrors.RemoteCertificateNotAvailable)
			{
				_Messages.Add(iLinkResourceManager.GetString("SslPolicyErrors_RemoteCertificateNotAvailable"));
			}

		}

		internal IList<string> Messages
		{
			get { return _Messages; }
		}

	}
}
