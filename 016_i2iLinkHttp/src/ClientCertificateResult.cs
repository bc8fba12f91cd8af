namespace i2.iLink.Http
{
	/// <summary>
	/// Result of calling the GetCertificate method.
	/// </summary>
	internal enum ClientCertificateResult
	{
		/// <summary>
		/// Unknown is listed first so that it is value 0, the value of an unassigned field of this
		/// type.
		/// </summary>
		Unknown,
		Retry,
		Cancelled,
		NoCertificate
	}
}
