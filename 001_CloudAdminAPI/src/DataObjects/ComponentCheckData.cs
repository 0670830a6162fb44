/*
 * Result of one component check, with its display text and an optional fix button's caption and
 * click handler.
 */
using System;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects {
	public class ComponentCheckData {
		 public string Category;
		 public string Text;

		 public ComponentCheckResult Result;
		 public bool ShowFixButton;
		 public string FixButtonText = string.Empty;
		 public EventHandler FixButtonClick;
	}
}
