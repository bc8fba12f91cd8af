using System;
using System.Collections;
using System.Security.Cryptography.X509Certificates;
using System.Runtime.InteropServices;

namespace i2.iLink.Http
{
	/// <summary>
	/// Specifies the type of HTTP request that should be sent to the server. Currently the iLink
	/// software supports GET, POST and HEAD methods.
	/// </summary>
	[ComVisible(true)]
	public enum RequestType
	{
	  /// <summary>
		/// Specifies a GET request.
		/// </summary>
		Get,

		/// <summary>
		/// Specifies a POST request.
		/// </summary>
		Post,

	  /// <summary>
	  /// Specifies a HEAD request.
	  /// </summary>
	  Head
	}
	
	/// <summary>
	/// Defines the properties and methods common to any object that represents an HTTP request. This 
	/// interface provides additional flexibility for user to create custom implementations of the HTTP
	/// request objects when making method calls.
	/// </summary>
	[ComVisible(true)]
	public interface IHttpRequestInfo
	{
		/// <summary>
		/// Gets or sets the URL of the requested resource. This value is required for all requests and must
		/// not be null or empty.
		/// </summary>
		string URL
		{
			// This interface is COM-visible and declared dual by default, so COM clients bind to
			// members by declaration order. New members go at the end.
			get;
			set;
		}

		/// <summary>
		/// Gets or sets the data to post when making a POST request. The value of this property is ignored if
		/// the <see cref="i2.iLink.Http.IHttpRequestInfo.Type"/> is set to RequestType.Get.
		/// </summary>
		string PostData
		{
			get;
			set;
		}

		/// <summary>
		/// Gets or sets the username that will be supplied if the server requests authentication information.
		/// </summary>
		string Username
		{
			get;
			set;
		}

		/// <summary>
		/// Gets or sets the password that will be supplied if the server requests authentication information.
		/// </summary>
		string Password
		{
			get;
			set;
		}

		/// <summary>
    /// Gets or sets the cookies to send as part of this request.  
    /// </summary>
    /// <remarks>
    /// As a value, accepts null, or a collection of <see cref="System.Net.Cookie"/> 
		/// objects.
    /// </remarks>
    /// <example>
    /// The following example displays a list of cookies on the response object.
    ///	<code>
	  /// <![CDATA[
    /// Console.WriteLine(String.Format("Cookie.Count = {0}", response.Cookies.Count));
    /// foreach (Cookie cookie in response.Cookies)
    /// {
    /// 	Console.WriteLine(String.Format("  {0} = {1}", 
    ///				cookie.Name, cookie.Value));
    /// }
    /// 
    ///	]]>
    ///	</code>
		/// </example>
		IEnumerable Cookies
		{
		  // The type is the non-generic IEnumerable, so each item needs a cast to
		  // System.Net.Cookie before use.
		  get;
      set;
		}

		/// <summary>
		/// Indicates whether the request should use a proxy server. To opt out use of the default proxy server set
		/// this property to false. If the property is true then the values assigned to the properties
		/// <see cref="i2.iLink.Http.IHttpRequestInfo.ProxyPort"/> and 
		/// <see cref="i2.iLink.Http.IHttpRequestInfo.ProxyAddress"/> will be be used. If the value of this property
		/// is true and the values of the port and address properties are not set an exception is thrown.
		/// </summary>
		bool UseProxy
		{
			get;
			set;
		}

		/// <summary>
		/// Gets or sets the port number to use for the proxy server if the <see cref="i2.iLink.Http.IHttpRequestInfo.UseProxy"/>
		/// is true and the <see cref="i2.iLink.Http.IHttpRequestInfo.ProxyAddress"/> is neither null or empty.
		/// </summary>
		int ProxyPort
		{
			get;
			set;
		}

		/// <summary>
		/// Gets or sets the URL of the proxy server to use if the <see cref="i2.iLink.Http.IHttpRequestInfo.UseProxy"/>
		/// is true and the <see cref="i2.iLink.Http.IHttpRequestInfo.ProxyPort"/> is not zero or
		/// a negative number.
		/// </summary>
		string ProxyAddress
		{
			get;
			set;
		}

		/// <summary>
		/// Indicates whether a username and password should be supplied if the proxy server requests authentication
		/// information. If this property is true the
		/// values of the properties <see cref="i2.iLink.Http.IHttpRequestInfo.ProxyUsername"/> and 
		/// <see cref="i2.iLink.Http.IHttpRequestInfo.ProxyPassword"/> should not be null or empty otherwise
		/// an exception will be thrown. If this property is false the the value of the properties 
		/// <see cref="i2.iLink.Http.IHttpRequestInfo.ProxyUsername"/> and 
		/// <see cref="i2.iLink.Http.IHttpRequestInfo.ProxyPassword"/> will be ignored.
		/// </summary>
		bool UseProxyAuthentication
		{
			get;
			set;
		}
    
    /// <summary>
    /// Gets or sets the username to use if the value of the property <see cref="i2.iLink.Http.IHttpRequestInfo.UseProxy"/>
    /// is true and the <see cref="i2.iLink.Http.IHttpRequestInfo.UseProxyAuthentication"/> is false and
    /// the property is null or empty. If the value of the <see cref="i2.iLink.Http.IHttpRequestInfo.UseProxyAuthentication"/>
    /// property is true then the values assigned to this property will be supplied if the proxy requests
    /// authentication information.
    /// </summary>
		string ProxyUsername
		{
			get;
			set;
		}
    
    /// <summary>
    /// Gets or sets the password to use if the value of the property <see cref="i2.iLink.Http.IHttpRequestInfo.UseProxy"/>
    /// is true and the <see cref="i2.iLink.Http.IHttpRequestInfo.UseProxyAuthentication"/> is false and
    /// the property is null or empty. If the value of the <see cref="i2.iLink.Http.IHttpRequestInfo.UseProxyAuthentication"/>
    /// property is true then the values assigned to this property will be supplied if the proxy requests
    /// authentication information.
    /// </summary>
		string ProxyPassword
		{
			get;
			set;
		}

		/// <summary>
    /// Gets or sets the time-out value that specifies the amount of time to wait for the connection and response.  
    /// </summary>
    /// <remarks>
    /// The <see cref="i2.iLink.Http.IHttpRequestInfo.Timeout"/> property is rounded down to the
    /// nearest second. 
    /// </remarks>
		int Timeout
		{
			get;
			set;
		}

		/// <summary>
		/// Gets or sets the type of the request. That is either POST or GET. The default value is
		/// <see cref="i2.iLink.Http.RequestType.Get"/>.
		/// </summary>
		RequestType Type
		{
			// COM clients see RequestType as 0 Get, 1 Post and 2 Head. Reordering the enum changes
			// what they send, and Get is the default because it is 0.
			get;
			set;
		}

		/// <summary>
		/// Gets or sets the <see cref="System.Security.X509Certificates.X509Certificate2"/> that may be supplied
		/// to the server if the server requests a client certificate.
		/// </summary>
		X509Certificate Certificate
		{
			// X509Certificate2 derives from X509Certificate, so either kind can be assigned here.
			get;
			set;
		}

		/// <summary>
		/// Indicates whether to respond with a true to SSL Server Certificate Warning. <seealso cref="System.Net.Security.SslPolicyErrors"/>.
		/// </summary>
		bool IsIngoringServerCertificateWarnings
		{
			// The member name is part of the public COM-visible contract, so renaming it breaks
			// existing callers.
			get;
			set;
		}

	}
}
