/*
 * Checks the programmer end to end: each test runs it from its start as a child process in a fresh
 * run folder, scripts its dialogs through steps, and compares every line the child writes, in
 * order. A child still running after a minute adds a "(killed)" line, so tests without a "close"
 * step also prove the program ends on its own.
 */
using Xunit;
using static VALMEREX.Tests.Program;

namespace VALMEREX.Tests
{
	/// <summary>The USB DFU Programmer, run from its start as a child process.</summary>
	public class UsbTests
	{
		private static readonly string Programmer = typeof(VALMEREX.Form1).Assembly.Location;

		[Fact]
		public void StartAsksForTheFileAndShowsItsName()
		{
			// The label shows the chosen name under the fixed C:\VALMEREX_PL-200_VFD folder, not
			// under the run folder the file came from.
			Assert.Equal(new[] { "Label1: C:\\VALMEREX_PL-200_VFD\\fw.bin" }, RunChild(RunFolder(), Programmer, "file:fw.bin", "text:Label1", "close"));
		}

		[Fact]
		public void UpgradeProgramsTheFileAndSaysOK()
		{
			Assert.Equal(new[]
			{
				"message: Use fw.bin  File To Upgrade VFD Firmware?",
				"message: Don't Unplug USB Connect During The Upgrade!!",
				"lmdfu: USB fw.bin: ok",
				"message: Firmware Upgrade O.K.! Please Restart VFD!",
			}, RunChild(RunFolder(), Programmer, "file:fw.bin", "click:Button1", "ok", "ok", "ok"));
		}

		[Fact]
		public void AFileTheLibraryCannotUseFails()
		{
			Assert.Equal(new[]
			{
				"message: Use empty.bin  File To Upgrade VFD Firmware?",
				"message: Don't Unplug USB Connect During The Upgrade!!",
				"lmdfu: USB empty.bin: fail",
				"message: Firmware Upgrade Fail!! Please Restart VFD And Upgrade Again!!",
			}, RunChild(RunFolder(), Programmer, "file:empty.bin", "click:Button1", "ok", "ok", "ok"));
		}

		[Theory]
		[InlineData("lmdfu.dll")]
		[InlineData("lmusbdll.dll")]
		public void AMissingLibrarySaysWhichAndEnds(string library)
		{
			// RunFolder(library) deletes that library file, so the second message names it and the
			// program ends with no third message.
			Assert.Equal(new[]
			{
				"message: Use fw.bin  File To Upgrade VFD Firmware?",
				"message: Not Found C:\\VALMEREX_PL-200_VFD\\" + library + "!!",
			}, RunChild(RunFolder(library), Programmer, "file:fw.bin", "click:Button1", "ok", "ok"));
		}

		[Fact]
		public void CancelAtTheConfirmationUpgradesNothing()
		{
			Assert.Equal(new[] { "message: Use fw.bin  File To Upgrade VFD Firmware?" }, RunChild(RunFolder(), Programmer, "file:fw.bin", "click:Button1", "cancel", "close"));
		}

		[Fact]
		public void WithNoFileChosenUpgradeSaysSoAndEnds()
		{
			Assert.Equal(new[] { "message: No Select Bin File, Can't Upgrade!!" }, RunChild(RunFolder(), Programmer, "nofile", "click:Button1"));
		}
	}
}
