using System;
using System.Linq;
using System.Windows.Forms;
using LKCSharpSampleBM;
using Xunit;
using static SampleTests.Ui;

namespace SampleTests
{
	public class Sample005Tests
	{
		[Fact]
		public void TheProgramsStart()
		{
			// Each program is run under mono from the test output folder, without shell execution.
			var programs = new[] { "LKCSharpSamplePrint.exe", "LKCSharpSampleBM.exe" }.Select(exe => System.Diagnostics.Process.Start(
				new System.Diagnostics.ProcessStartInfo("mono", System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exe)) { UseShellExecute = false })).ToList();
			System.Threading.Thread.Sleep(4000);
			foreach (var program in programs) {
				// A process still running after 4 seconds counts as started, and it is then
				// killed.
				Assert.False(program.HasExited);
				program.Kill();
			}
		}

		[Fact]
		public void ConnectDisconnectAndExit()
		{
			using (new StandIn())
			using (var form = Show(new Form1()))
				Ui.ConnectDisconnectAndExit(form, "Print Text");
		}

		const string BlackMarkOn = "\u001d(F\u0004\u0000\u0001\u0000\u0018\u0001", BlackMarkSearch = "\u001d\u000c";

		static string Print(string caption, Action<Form> onDialog = null)
		{
			using (var printer = new StandIn())
			using (var form = Show(new Form1())) {
				TypeIp(form, "127.0.0.1");
				Click(form, "Connect");
				Assert.Empty(Click(form, caption, onDialog));
				string rec = printer.Text;
				// Greater than 0, not just found: at least one byte must precede the setup
				// command.
				Assert.True(rec.IndexOf(BlackMarkOn) > 0);
				Assert.EndsWith(BlackMarkSearch, rec);
				// Everything before the setup command is dropped, so the later checks see only the
				// print job itself.
				return rec.Substring(rec.IndexOf(BlackMarkOn));
			}
		}

		[Fact]
		public void PrintTextSendsTheReceiptBetweenTheBlackMarkCommands()
		{
			string rec = Print("Print Text");
			Assert.Contains("\u001ba\u0001Thank you for coming to our shop!\n\u001ba\u0000", rec);
			Assert.True(rec.IndexOf("Chicken") < rec.IndexOf("Drink") && rec.IndexOf("Drink") < rec.IndexOf("Change"));
			Assert.Contains("\u001bE\u0001\u001d!\u0010Total            $157.50\n\u001bE\u0000\u001d!\u0000", rec);
		}

		[Fact]
		public void PrintBarCodeSendsTheBarcodesBetweenTheBlackMarkCommands()
		{
			string rec = Print("Print BarCode");
			Assert.Contains("\u001dkE\u000a1234567890", rec);
			Assert.Contains("\u001dkI\u0008{C123456", rec);
			Assert.Contains("\u001dkG\u000cA1029384756A", rec);
		}

		[Fact]
		public void PrintBitmapPrintsTheChosenFileBetweenTheBlackMarkCommands()
		{
			Assert.Equal(new[] { Tuple.Create(200, 40, true) }, Images(Print("Print Bitmap", Pick(Bitmap(200, 40)))));
		}

		[Fact]
		public void PrintBitmapOfAFileThatIsNoBitmapPrintsNoImage()
		{
			string file = System.IO.Path.GetTempFileName() + ".bmp";
			System.IO.File.WriteAllText(file, "not a bitmap");
			// The job holds nothing but the two black-mark commands: no image is sent for the
			// unreadable file.
			Assert.Equal(BlackMarkOn + BlackMarkSearch, Print("Print Bitmap", Pick(file)));
		}

		[Fact]
		public void PrintTtfPrintsEachSampleBetweenTheBlackMarkCommands()
		{
			var images = Images(Print("Print TTF"));
			Assert.Equal(45, images.Count);
			Assert.All(images, image => Assert.True(image.Item3));
		}

		[Fact]
		public void ConnectWithNothingListeningFails()
		{
			using (var form = Show(new Form1())) {
				TypeIp(form, "127.0.0.1");
				Assert.Equal(new[] { "Open Port Failed" }, Click(form, "Connect"));
				// After the failed connect the print button stays disabled.
				Assert.False(Button(form, "Print Text").Enabled);
			}
		}
	}
}
