/*
 * Wraps an icon with an id and produces 16 and 24 pixel bitmaps from it on each read of Image16 or
 * Image24.
 */
using System;
using System.Drawing;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects {
	public class BaseImage : IBaseImage
	{
		 private Guid m_ImageId;
		 public Guid ImageId {
		  get {
		   return m_ImageId;
		  }
		  set {
		   m_ImageId = value;
		  }
		 }

		 private Icon m_Icon;
		 public Icon Icon {
		  get {
		   return m_Icon;
		  }
		  set {
		   m_Icon = value;
		  }
		 }

		 public System.Drawing.Image Image16 {
		  get {
		   return ConvertFromIconToBitmap(m_Icon, 16);
		  }
		 }

		 public System.Drawing.Image Image24 {
		  get {
		   return ConvertFromIconToBitmap(m_Icon, 24);
		  }
		 }

		 /// <summary>
		 /// new Icon(ic, size) picks the icon image closest to the requested size, and ToBitmap
		 /// then makes a fresh bitmap on every call.
		 /// </summary>
		 public static Bitmap ConvertFromIconToBitmap(Icon ic, int size) {
			Icon t = new Icon(ic, new Size(size, size));
			return t.ToBitmap();
		}

	}
}
