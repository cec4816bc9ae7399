using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace AxImagesCS.Tests;

/// <summary>
/// The program's real main window on an STA thread (its members are private, so they are
/// reached by name), and modal dialogs answered from a timer so that no test can hang.
/// </summary>
public static class TestSupport
{
	const BindingFlags Any = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;
	public const AxImagesLib.AXC_ColorFlags Nearest = AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest;

	/// <summary>Runs body with the main window shown on an STA thread of its own, then closes it; fails after 60 s.</summary>
	public static void WithMain(Action<Form> body)
	{
		Exception failure = null;
		var thread = new Thread(() =>
		{
			try
			{
				Form main = NewMain();
				main.Show();
				Pump();
				try { body(main); } finally { if (!main.IsDisposed) main.Close(); Pump(); }
			}
			catch (Exception ex) { failure = ex; }
		}) { IsBackground = true };
		thread.SetApartmentState(ApartmentState.STA);
		thread.Start();
		if (!thread.Join(60000)) throw new TimeoutException("The UI work did not finish within 60 s.");
		if (failure != null) System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw();
	}

	public static Form NewMain() { return (Form)Activator.CreateInstance(Type.GetType("AxImages.frmMain, AxImagesCS", true)); }

	public static void Pump(int ms = 50)
	{
		DateTime until = DateTime.Now.AddMilliseconds(ms);
		do { Application.DoEvents(); Thread.Sleep(5); } while (DateTime.Now < until);
	}

	public static object Member(object obj, string name)
	{
		for (Type t = obj.GetType(); ; t = t.BaseType)
		{
			FieldInfo f = t.GetField(name, Any);
			if (f != null) return f.GetValue(obj);
			PropertyInfo p = t.GetProperty(name, Any);
			if (p != null) return p.GetValue(obj, null);
		}
	}

	public static MenuItem Menu(Form main, string name) { return (MenuItem)Member(main, name); }
	public static void Click(Form main, string name) { Menu(main, name).PerformClick(); }

	/// <summary>Clicks a toolbar button as the toolbar does.</summary>
	public static void Tool(Form main, string name)
	{
		var button = (ToolBarButton)Member(main, name);
		typeof(ToolBar).GetMethod("OnButtonClick", Any).Invoke(button.Parent, new object[] { new ToolBarButtonClickEventArgs(button) });
	}

	public static AxImagesLib.AxPage Page(Form main) { return (AxImagesLib.AxPage)Member(main, "SelectedPage"); }
	public static AxAxImagesLib.AxAxView View(Form main) { return (AxAxImagesLib.AxAxView)Member(main, "SelectedViewer"); }
	public static AxImages.PagesArray Pages(Form main) { return (AxImages.PagesArray)Member(main, "m_Pages"); }
	public static TabControl Tabs(Form main) { return (TabControl)Member(main, "tabControl"); }
	public static string Status(Form main) { return ((StatusBar)Member(main, "statusBar")).Text; }
	public static int[] Size(AxImagesLib.AxPage page) { return new[] { page.Width, page.Height }; }

	/// <summary>The pixel as GetPixel gives it (OLE colour 0x00BBGGRR).</summary>
	public static uint Pixel(AxImagesLib.AxPage page, int x, int y) { uint c; page.GetPixel(x, y, out c); return c & 0xFFFFFF; }

	/// <summary>The control named name inside form (the VB dialogs' controls are Friend).</summary>
	public static T Find<T>(Control form, string name) where T : Control { return (T)form.Controls.Find(name, true).First(); }

	static IEnumerable<T> All<T>(Control parent) where T : Control
	{
		return parent.Controls.Cast<Control>().SelectMany(c => All<T>(c).Concat(c is T ? new[] { (T)c } : new T[0]));
	}

	public static void Press(Form dialog, string text) { All<Button>(dialog).First(b => b.Text.Replace("&", "") == text).PerformClick(); }

	/// <summary>Types path into a file chooser and presses Open/Save.</summary>
	public static void ChooseFile(Form chooser, string path)
	{
		All<ComboBox>(chooser).First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = path;
		All<Button>(chooser).First(b => b.Text == "Open" || b.Text == "Save").PerformClick();
	}

	public static string TempFile(string name) { return System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") + name); }

	public class Watch { public Form Form; public string Message; }

	/// <summary>
	/// The next form that opens within waitMs gets answer(form) run on it while it is modal (a
	/// message box's text is kept); if it is still open 5 s later it is closed.
	/// </summary>
	public static Watch OnDialog(Action<Form> answer, int waitMs = 10000)
	{
		var watch = new Watch();
		var before = new HashSet<Form>(Application.OpenForms.Cast<Form>());
		DateTime started = DateTime.Now, seenAt = DateTime.MaxValue, answeredAt = DateTime.MaxValue;
		var timer = new System.Windows.Forms.Timer { Interval = 50 };
		timer.Tick += (s, e) =>
		{
			if (watch.Form == null)
			{
				watch.Form = Application.OpenForms.Cast<Form>().FirstOrDefault(f => !before.Contains(f) && f.Visible);
				seenAt = DateTime.Now;
				if (watch.Form == null && (DateTime.Now - started).TotalMilliseconds > waitMs) timer.Dispose();
			}
			else if (answeredAt == DateTime.MaxValue)
			{
				if ((DateTime.Now - seenAt).TotalMilliseconds < 200) return; // let it finish setting itself up
				FieldInfo text = watch.Form.GetType().GetField("msgbox_text", Any);
				if (text != null) watch.Message = (string)text.GetValue(watch.Form);
				answeredAt = DateTime.Now;
				try { answer(watch.Form); } catch (Exception ex) { watch.Message = "answer failed: " + ex.Message; }
			}
			else if (watch.Form.IsDisposed || !watch.Form.Visible) timer.Dispose();
			else if ((DateTime.Now - answeredAt).TotalSeconds > 5) watch.Form.Close();
		};
		timer.Start();
		return watch;
	}
}
