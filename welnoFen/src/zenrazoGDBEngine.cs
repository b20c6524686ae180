/*
 * Creates the COM engine in the constructor and stores it in a static field that zenrazoGDB uses
 * to open databases; each new instance replaces that shared reference.
 */
using System;
using Microsoft.VisualBasic;

using GDBEngineLib;


namespace welnoFen
{
	public class zenrazoGDBEngine
	{
		public static GDBEngine GDBEngine;

		public void CloseGDBEngine()
		{
			try
			{
				GDBEngine.Close();
				GDBEngine = null;
			}
			catch (Exception ex)
			{
				zenveLia.Messages.ErrorMessage(ex.Message, "Ошибка закрытия COM-сервера ObjectLand");
			}
		}

		public zenrazoGDBEngine()
		{
			try
			{
				GDBEngine = new GDBEngineClass();
			}
			catch (Exception ex)
			{
				zenveLia.Messages.ErrorMessage(ex.Message, "Ошибка инициализации COM-сервера ObjectLand");
			}
		}
	}
}
