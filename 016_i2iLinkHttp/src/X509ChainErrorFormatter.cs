/*
 * Collects one message for each status entry on every element of an X509 chain, in chain order.
 * NotTimeValid gets a localized resource string, and every other status uses the chain's own
 * StatusInformation text, so a chain with no status entries yields an empty list.
 */
using System.Collections.Generic;
using System.Security.Cryptography.X509Certificates;
using i2.iLink.Http.Resources;

namespace i2.iLink.Http
{
	/// <summary>
	/// Formats the error status on a X509 Chain
	/// </summary>
	internal class X509ChainErrorFormatter
	{
		private readonly IList<string> _Messages = new List<string>(); 

		internal X509ChainErrorFormatter(X509Chain chain)
		{
			// The chain is enumerated directly, so it must not be null.
			foreach (X509ChainElement element in chain.ChainElements)
			{
				for (int index = 0; index < element.ChainElementStatus.Length; index++)
				{
					X509ChainStatusFlags status = element.ChainElementStatus[index].Status;
					switch (status)
					{
						case X509ChainStatusFlags.NotTimeValid:
							_Messages.Add(iLinkResourceManager.GetString("X509ChainStatusFlags_NotTimeValid"));
							break;

						default:
							_Messages.Add(element.ChainElementStatus[index].StatusInformation);
							break;
					}
					
				}
			}
		}

		internal IList<string> Messages
		{
			get { return _Messages; }
		}
	}
}
