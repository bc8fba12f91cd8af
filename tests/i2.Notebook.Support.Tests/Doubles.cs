/*
 * Test doubles that stand in for the host. Fake<T> builds an object of an interface from a
 * RealProxy whose calls all go to one answer function, apart from Equals and GetHashCode.
 * MemoryComStream and PropertyBag give the COM persistence interfaces in-memory stores that tests
 * can inspect after a write. Ui.PumpUntil runs the WinForms message loop until a condition holds
 * or time runs out.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Windows.Forms;
using i2.Notebook.Support.Win32;

namespace i2.Notebook.Support.Tests
{
	/// <summary>
	/// An object of interface T whose calls are answered by a function of the member name.
	/// </summary>
	internal sealed class Fake<T> : RealProxy
	{
		/// <summary>
		/// Receives the member name and the call's arguments; property getters arrive under names
		/// such as "get_IsThemed".
		/// </summary>
		private readonly Func<string, object[], object> mAnswer;

		private Fake(Func<string, object[], object> answer) : base(typeof(T)) { mAnswer = answer; }

		public static T Create(Func<string, object[], object> answer = null)
		{
			// Without an answer function, every call other than Equals and GetHashCode returns
			// null.
			return (T)new Fake<T>(answer ?? ((name, args) => null)).GetTransparentProxy();
		}

		public override IMessage Invoke(IMessage msg)
		{
			IMethodCallMessage call = (IMethodCallMessage)msg;
			// Equals and GetHashCode are answered here, so fakes compare by identity, as
			// Assert.Same and list lookups need, without each test's answer function handling
			// them.
			object result = call.MethodName == "Equals" ? ReferenceEquals(GetTransparentProxy(), call.Args[0])
				: call.MethodName == "GetHashCode" ? GetHashCode() : mAnswer(call.MethodName, call.Args);
			// The reply carries the result only, with no out arguments.
			return new ReturnMessage(result, null, 0, call.LogicalCallContext, call);
		}
	}

	/// <summary>
	/// The host's stream, kept in memory.
	/// </summary>
	internal sealed class MemoryComStream : IStream
	{
		public readonly MemoryStream Inner = new MemoryStream();

		public void Read(byte[] pv, int cb, IntPtr pcbRead)
		{
			// Reads up to cb bytes into the start of pv and reports the count actually read, when
			// the caller gave somewhere to put it.
			int read = Inner.Read(pv, 0, cb);
			if (pcbRead != IntPtr.Zero) Marshal.WriteInt32(pcbRead, read);
		}

		public void Write(byte[] pv, int cb, IntPtr pcbWritten)
		{
			Inner.Write(pv, 0, cb);
			// A MemoryStream takes every byte, so cb is reported as written.
			if (pcbWritten != IntPtr.Zero) Marshal.WriteInt32(pcbWritten, cb);
		}

		public void Seek(long dlibMove, int dwOrigin, IntPtr plibNewPosition)
		{
			// The COM seek origins 0, 1 and 2 line up with SeekOrigin Begin, Current and End, so
			// the cast maps them directly.
			long position = Inner.Seek(dlibMove, (SeekOrigin)dwOrigin);
			if (plibNewPosition != IntPtr.Zero) Marshal.WriteInt64(plibNewPosition, position);
		}

		public void Clone(out IStream ppstm) { throw new NotSupportedException(); }
		public void Commit(int grfCommitFlags) { }
		public void CopyTo(IStream pstm, long cb, IntPtr pcbRead, IntPtr pcbWritten) { throw new NotSupportedException(); }
		public void LockRegion(long libOffset, long cb, int dwLockType) { }
		public void Revert() { }
		public void SetSize(long libNewSize) { Inner.SetLength(libNewSize); }
		public void Stat(out System.Runtime.InteropServices.ComTypes.STATSTG pstatstg, int grfStatFlag) { throw new NotSupportedException(); }
		public void UnlockRegion(long libOffset, long cb, int dwLockType) { }
	}

	/// <summary>
	/// The host's property bag; reading a name it lacks fails as OLE's does.
	/// </summary>
	internal sealed class PropertyBag : UCOMIPropertyBag
	{
		public readonly Dictionary<string, object> Values = new Dictionary<string, object>();

		public void Read(string propName, out object value, object errorLog)
		{
			// A missing name throws instead of returning a default, so the plug-in's handling of a
			// missing setting is exercised as the host would trigger it.
			if (!Values.TryGetValue(propName, out value))
				throw new COMException("no such property", unchecked((int)0x80070057));
		}

		public void Write(string propName, ref object value) { Values[propName] = value; }
	}

	internal static class Ui
	{
		/// <summary>
		/// Runs the message loop until the condition holds or five seconds have passed.
		/// </summary>
		public static bool PumpUntil(Func<bool> condition)
		{
			DateTime end = DateTime.Now.AddSeconds(5);
			while (!condition() && DateTime.Now < end)
			{
				Application.DoEvents();
				// The short sleep between passes keeps the loop from spinning at full speed.
				System.Threading.Thread.Sleep(10);
			}
			// Checked once more, so a condition met right at the deadline still counts.
			return condition();
		}
	}
}
