/*
 * Declares local COM type-equivalence copies of two ViewerX enums and its capabilities interface.
 * The runtime matches them to the real types by the shared library GUID and type name given in
 * each TypeIdentifier attribute.
 */
using System;
using System.Runtime.InteropServices;

namespace ViewerX
{
	/// <summary>
	/// StretchMode
	/// ------------------------------------------------------------------------------------
	/// </summary>
	[TypeIdentifier("2864468c-765f-4ef3-b8cf-42666c92b545", "ViewerX.ScreenStretchMode")]
	public enum ScreenStretchMode
	{
		SSM_NONE,
		SSM_FREE,
		SSM_ASPECT
	}

	/// <summary>
	/// ColorDepth
	/// ------------------------------------------------------------------------------------
	/// </summary>
	[TypeIdentifier("2864468c-765f-4ef3-b8cf-42666c92b545", "ViewerX.ColorDepth")]
	public enum ColorDepth
	{
		/// <summary>
		/// COLOR_FULL is 0 and COLOR_8 is 3, so an integer cast from VNCColorDepth maps to the
		/// opposite depth.
		/// </summary>
		COLOR_FULL,
		COLOR_256,
		COLOR_64,
		COLOR_8
	}

	/// <summary>
	/// IScVxCapabilities
	/// ------------------------------------------------------------------------------------
	/// </summary>
	[ComImport, TypeIdentifier, Guid("CC783088-B1D2-4B2F-88CA-51B8ACC638B9")]
	public interface IScVxCapabilities
	{
		bool FileTransfer
		{
			// Each getter is bound to its COM member by this dispatch ID (600, 601, 604), not by
			// its name.
			[DispId(600)]
			get;
		}

		bool Chat
		{
			[DispId(601)]
			get;
		}

		bool SwitchMultiMonitor
		{
			[DispId(604)]
			get;
		}
	}
}
