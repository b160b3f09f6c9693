/*
 * Declares the command-line verbs this updater accepts and sends each parsed verb to its handler.
 * Initial hands the arguments to CommandLineParser, which fills exactly one of the five verb
 * option classes, and MapResult calls the matching handler. Every handler catches its own
 * exceptions, logs them through Module1.MLog and returns 0. The Config handler also stores its
 * options in the shared Module1.MUpdateConfig, where other code reads them.
 */
using System;
using CommandLine;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace UpdateFile;

public class CommandHandle_
{
	[CommandLine.Verb("SelfUpdate", HelpText = "", Hidden = true)]
	public class SelfUpdate
	{
		[CommandLine.Option('s', "sources-filename", Required = true, Hidden = true)]
		public string SourcesFileName { get; set; }

		public SelfUpdate()
		{
			SourcesFileName = "";
		}
	}

	[CommandLine.Verb("Config", HelpText = "基本设置", Hidden = true)]
	public class Config
	{
		public enum EnConfigMode
		{
			None,
			Command,
			XmlFile
		}

		[CommandLine.Option('b', "BassUri", HelpText = "基础升级地址相对目录位置:http://www.xxxx/xxxx", Default = "http://down.example/Update/", Required = false, Hidden = false)]
		public string BassUri { get; set; }

		[CommandLine.Option('v', "Version", HelpText = "示例:-v 1.1 or --Version 1.1", Required = true, Hidden = false)]
		public float Version { get; set; }

		[CommandLine.Option('t', "UpdateToke", HelpText = "项目唯一标示:例如: xzxzx 可用于不同项目升级区分,最后有网址基础地址加此地址组成 例:http://www.xxxx/xxxx/xzxzx", Required = true, Hidden = false)]
		public string UpdateToke { get; set; }

		[CommandLine.Option('f', "UpdateConfigFileName", Default = "UpdateInfo.xml", HelpText = "ConfigFileDownPath: BassUri + UpdateToke + UpdateConfigFileName", Required = false, Hidden = false)]
		public string UpdateConfigFileName { get; set; }

		/// <summary>
		/// This public field has no Option attribute, so the parser never sets it; it stays None
		/// until Config_ sets it to Command.
		/// </summary>
		public EnConfigMode VConfigMode;

		/// <summary>
		/// These defaults repeat the attribute Default values, so an object built without parsing
		/// gets the same settings.
		/// </summary>
		public Config()
		{
			BassUri = "http://down.example/Update/";
			Version = 1f;
			UpdateToke = "";
			UpdateConfigFileName = "UpdateInfo.xml";
			VConfigMode = EnConfigMode.None;
		}
	}

	[CommandLine.Verb("Delete", HelpText = "DeleteHandle", Hidden = true)]
	public class Delete
	{
		[CommandLine.Option('s', "SourcesFileName", Required = true, Hidden = true)]
		public string SourcesFileName { get; set; }

		public Delete()
		{
			SourcesFileName = "";
		}
	}

	[CommandLine.Verb("Old", HelpText = "DeleteHandle", Hidden = true)]
	public class Old
	{
		[CommandLine.Option('v', "Version", Required = true, Hidden = true)]
		public int Version { get; set; }

		public Old()
		{
			Version = 0;
		}
	}

	[CommandLine.Verb("Help", HelpText = "", Hidden = true)]
	public class Help_
	{
		[CommandLine.Option('v', "Version", Default = "", Required = false, Hidden = true)]
		public string Version { get; set; }

		[CommandLine.Option('h', "Help", Required = false, Default = "Help", Hidden = false)]
		public string Help { get; set; }

		[CommandLine.Option('s', "Short", Default = "", Required = false, Hidden = true)]
		public string Short_ { get; set; }

		[CommandLine.Option('f', "Full", Required = false, Default = "Full", Hidden = false)]
		public string Full { get; set; }

		/// <summary>
		/// Version and Short_ are filled from Module1.MUpdateApplicationVerison when the object is
		/// built.
		/// </summary>
		public Help_()
		{
			Version = Module1.MUpdateApplicationVerison.ToString();
			Help = "";
			Short_ = Module1.MUpdateApplicationVerison.ToString();
			Full = "";
		}
	}

	public class CommandHand
	{
		public static int Initial(string[] args)
		{
			try
			{
				// MapResult runs the delegate for whichever verb type was parsed. The final
				// delegate handles parse errors, such as an unknown verb or a missing required
				// option, and returns 1.
				return Parser.Default.ParseArguments<SelfUpdate, Config, Delete, Old, Help_>(args).MapResult(delegate(SelfUpdate o)
				{
					return SelfUpdate(o);
				}, delegate(Config o)
				{
					return Config_(o);
				}, delegate(Delete o)
				{
					return Del_(o);
				}, delegate(Old o)
				{
					return Old_(o);
				}, delegate(Help_ o)
				{
					return Help__(o);
				}, delegate
				{
					return 1;
				});
			}
			catch (Exception ex)
			{
				Module1.MLog.WriteLog("CommandFile Cantral Func Initial Error", ref ex);
			}
			// This is reached only when parsing or dispatch throws, so that failure also gives 0.
			return 0;
		}

		/// <summary>
		/// The exception is logged here and not passed on, so the caller gets 0 whether or not the
		/// self-update call succeeded.
		/// </summary>
		public static int SelfUpdate(SelfUpdate Content)
		{
			try
			{
				UpdateHandle.UpdateSelfHandle_(Content.SourcesFileName);
			}
			catch (Exception ex)
			{
				Module1.MLog.WriteLog("CommandFile Cantral Func SelfUpdate Error", ref ex);
			}
			return 0;
		}

		public static int Config_(Config Content)
		{
			try
			{
				Content.VConfigMode = Config.EnConfigMode.Command;
				// The parsed object itself is stored, so the slash added below changes the shared
				// config directly.
				Module1.MUpdateConfig = Content;
				if (Module1.MUpdateConfig.BassUri.Length > 0 && Module1.MUpdateConfig.BassUri.Substring(Module1.MUpdateConfig.BassUri.Length - 1, 1) != "/")
				{
					Module1.MUpdateConfig.BassUri += "/";
				}
			}
			catch (Exception ex)
			{
				Module1.MLog.WriteLog("CommandFile Cantral Func Config_ Error", ref ex);
			}
			return 0;
		}

		public static int Del_(Delete Content)
		{
			try
			{
				UpdateHandle.DeleteUpdateFile(Content.SourcesFileName);
			}
			catch (Exception ex)
			{
				Module1.MLog.WriteLog("CommandFile Cantral Func Del_ Error", ref ex);
			}
			return 0;
		}

		public static int Old_(Old Content)
		{
			try
			{
				// Only version 1 calls OldV10; any other value does nothing and still returns 0.
				if (Content.Version == 1)
				{
					UpdateHandle.OldV10();
				}
			}
			catch (Exception ex)
			{
				Module1.MLog.WriteLog("CommandFile Cantral Func Old_ Error", ref ex);
			}
			return 0;
		}

		public static int Help__(Help_ Content)
		{
			try
			{
				// Shows the version in a message box and on the console, then ProjectData.EndApp
				// ends the application.
				Interaction.MsgBox("this is 1.1" + Module1.MUpdateApplicationVerison.ToString(), MsgBoxStyle.Information, "");
				Console.WriteLine("this is 1.1" + Module1.MUpdateApplicationVerison.ToString());
				ProjectData.EndApp();
			}
			catch (Exception ex)
			{
				Module1.MLog.WriteLog("CommandFile Cantral Func Help__ Error", ref ex);
			}
			return 0;
		}
	}
}
