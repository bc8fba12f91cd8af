using System.Collections;
using System.Security.Cryptography.X509Certificates;
using System.Runtime.InteropServices;

namespace i2.iLink.Http
{
	/// <summary>
	/// Defines the properties and methods common to any object that represents an HTTP response. This
	/// interface provides additional flexibility for users to create custom implementations of the HTTP
	/// response objects when making method calls.
	/// </summary>
	[ComVisible(true)]
	public interface IHttpResponseInfo
	{
		/// <summary>
		/// Gets or sets the success message returned by the server. 
		/// </summary>
		string Message
		{
			// This interface is COM-visible too, so members keep their declaration order and new
			// ones go at the end.
			get;
			set;
		}

		/// <summary>
		/// Gets or sets the numeric status code returned by the server in response to a request.
		/// </summary>
		int StatusCode
		{
			get;
			set;
		}

		/// <summary>
		/// Gets or sets the list of <see cref="System.Net.Cookie"/> objects returned by the server.
		/// </summary>
		IEnumerable Cookies
		{
			// The items are Cookie objects behind a non-generic IEnumerable, so a cast is needed
			// before use.
			get;
			set;
		}

		/// <summary>
		/// Indicates whether to respond with a true to SSL Server Certificate Warning. <seealso cref="System.Net.Security.SslPolicyErrors"/>.
		/// </summary>
		bool IsIngoringServerCertificateWarnings
		{
			// The name is part of the COM contract and matches the request member of the same
			// name.
			get;
			set;
		}

		/// <summary>
		/// Gets or sets the <see cref="System.Security.X509Certificate2"/> that was supplied to the server.
		/// </summary>
		X509Certificate ClientCertificate
		{
			// X509Certificate2 derives from X509Certificate, so either kind can be stored here.
			get;
			set;
		}
	}
}
