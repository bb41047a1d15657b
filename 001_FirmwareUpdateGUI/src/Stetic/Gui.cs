/*
 * Minimal designer helpers: Initialize only sets a flag on its first call, and both GetActionGroup
 * overloads return null, the type overload passing the type's full name.
 */
using System;

namespace Stetic
{
	internal class Gui
	{
		static bool initialized;
		
		public Gui ()
		{
		}

		internal static void Initialize (Gtk.Widget iconRenderer)
		{
			if (!initialized) {
				initialized = true;
			}
		}
	}

	internal class ActionGroups
	{
		public ActionGroups ()
		{
		}

		public static Gtk.ActionGroup GetActionGroup (Type type)
		{
			return GetActionGroup (type.FullName);
		}
		
		public static Gtk.ActionGroup GetActionGroup (string name)
		{
			return null;
		}
	}
}
