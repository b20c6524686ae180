/*
 * Lets the user choose a geodatabase file and opens it through the engine in
 * zenrazoGDBEngine.GDBEngine, keeping the result in the static GDB field shared by all instances.
 */
using System;
using Microsoft.VisualBasic;


using GDBEngineLib;


using zenveLia;





namespace welnoFen
{
	public class zenrazoGDB
	{
		public static GDBGeoDatabase GDB;


		public void openNewGDB()
		{
			string strGDBname = string.Empty;
			try
			{

				strGDBname = FileDialogs.GetExistingFileName("Выберите ГБД: ", "Файлы ГБД|*.gdb|Все файлы|*.*", strGDBname);



				// Only a non-empty name closes the current database; otherwise GDB is left as it
				// was.
				if (strGDBname.Length > 0)
				{
					CloseGDB();
					OpenGDB(strGDBname);
				}

			}
			catch (Exception)
			{
			}
		}


		public void OpenGDB(string strGDBname)
		{
			try
			{
				try
				{
					// Drops the last four characters, so "C:\data\roads.gdb" becomes
					// "C:\data\roads"; a name shorter than four characters throws
					// ArgumentException.
					GDB = zenrazoGDBEngine.GDBEngine.OpenGDB(Strings.Left(strGDBname, strGDBname.Length - 4), gdbMode.gdbAdmin, string.Empty, string.Empty, string.Empty);
					return;
				}
				catch (Exception ex)
				{
					Messages.ErrorMessage(ex.Message, "Ошибка открытия ГБД");
					// Rethrowing sends control to the outer handler, so the database is closed
					// after the message.
					throw new Exception();
				}
			}
			catch (Exception)
			{
				CloseGDB();
			}

		}
		public void CloseGDB()
		{
			if (GDB != null)
			{
				try
				{
					GDB.Close();
					// Cleared only after Close succeeds; if Close throws, GDB keeps the old
					// reference.
					GDB = null;
				}
				catch (Exception ex)
				{
					Messages.ErrorMessage(ex.Message, "Ошибка закрытия ГБД");
				}
			}
		}
	}
}
