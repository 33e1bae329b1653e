extern alias sample001;
using System;
using System.Linq;
using Xunit;
using static SampleTests.Ui;
using Form1 = sample001::LKCSharpSamplePrint.Form1;

namespace SampleTests
{
	public class Sample001Tests
	{
		[Fact]
		public void ConnectDisconnectAndExit()
		{
			using (new StandIn())
			using (var form = Show(new Form1()))
				Ui.ConnectDisconnectAndExit(form, "Print Page Mode(Right 90)");
		}

		/// <summary>Connects, clicks the button once for each dialog answer (or once), and returns what was printed.</summary>
		static string Print(string caption, params Action<System.Windows.Forms.Form>[] dialogs)
		{
			using (var printer = new StandIn())
			using (var form = Show(new Form1())) {
				TypeIp(form, "127.0.0.1");
				Click(form, "Connect");
				// With no dialog actions, DefaultIfEmpty yields a single null, so the button is
				// clicked once with no dialog handler.
				foreach (var dialog in dialogs.DefaultIfEmpty())
					Assert.Empty(Click(form, caption, dialog));
				// Read inside the usings: Text waits until the recording file stops growing, and
				// it must be read before Dispose deletes the file.
				return printer.Text;
			}
		}

		[Fact]
		public void PrintTextSendsTheReceiptWithItsLineAttributes()
		{
			string rec = Print("Print Text");
			Assert.True(rec.IndexOf("Chicken") < rec.IndexOf("Hamburger") && rec.IndexOf("Pizza") < rec.IndexOf("Lemons") && rec.IndexOf("Lemons") < rec.IndexOf("Drink"));
			Assert.Contains("\u001ba\u0002TEL (123)-456-7890\n\u001ba\u0000", rec);
			Assert.Contains("\u001ba\u0001Date\n\u001ba\u0000\nChicken", rec);
			Assert.Contains("\u001b-\u0001Tax(5%)                                    $7.50\n\u001b-\u0000", rec);
			Assert.Contains("\u001bE\u0001\u001d!\u0010Total            $157.50\n\u001bE\u0000\u001d!\u0000\n", rec);
			// A split into 2 pieces means bold is switched on exactly once, for the total line
			// only.
			Assert.Equal(2, rec.Split(new[] { "\u001bE\u0001" }, 0).Length);
			Assert.EndsWith("\u001dVA\u0000", rec);
		}

		[Fact]
		public void PrintBarCodeSendsEachSymbologyAndItsData()
		{
			string rec = Print("Print BarCode");
			Assert.Contains("3 of 9 barcode\n\u001ba\u0001\u001dh(\u001dw\u0003\u001dH\u0002\u001dkE\u000a1234567890\u001ba\u0000", rec);
			Assert.Contains("Code 93 barcode\n\u001ba\u0001\u001dh(\u001dw\u0004\u001dH\u0002\u001dkH\u000a0123498765", rec);
			Assert.Contains("\u001dkF\u000a0987654321", rec);
			Assert.Contains("\u001dkI\u000a{ACODE 128", rec);
			Assert.Contains("\u001dkI\u000a{BCode 128", rec);
			Assert.Contains("\u001dw\u0006\u001dH\u0002\u001dkI\u0008{C123456", rec);
			Assert.Contains("\u001dkG\u000cA1029384756A", rec);
		}

		static string Symbol(char cn, string columns, string width, string data)
		{
			// The length byte counts the data plus 3: "SAMPLE MOBILEPRINTER" has 20 characters, so
			// it becomes 23.
			return "\u001d(k\u0003\u0000" + cn + columns + "\u001d(k\u0003\u0000" + cn + width
				+ "\u001d(k" + (char)(data.Length + 3) + "\u0000" + cn + "P0" + data + "\u001d(k\u0003\u0000" + cn + "Q0\n";
		}

		[Fact]
		public void Print2DBarcodeSendsPdf417AndQrCodeWithTheirSettings()
		{
			string rec = Print("Print 2D Barcode");
			Assert.Contains("PDF417 Column=5, Cell Width = 2\n\u001ba\u0001" + Symbol('0', "A\u0005", "C\u0002", "SAMPLE MOBILEPRINTER"), rec);
			Assert.Contains("PDF417 Column=3, Cell Width = 4\n\u001ba\u0001" + Symbol('0', "A\u0003", "C\u0004", "SAMPLE MOBILEPRINTER"), rec);
			Assert.Contains("QRCode Left Alignment\n" + Symbol('1', "C\u0003", "E0", "SAMPLE MOBILEPRINTER"), rec);
			Assert.Contains("QRCode Right Alignment\n\u001ba\u0002" + Symbol('1', "C\u0003", "E0", "SAMPLE MOBILEPRINTER"), rec);
		}

		[Fact]
		public void PrintPageModeBuildsARotatedPageBeforeNormalModeResumes()
		{
			string rec = Print("Print Page Mode(Right 90)");
			int[] order = { rec.IndexOf("\u001bL\u001bW\u0000\u0000\u0000\u0000\u0040\u0002\u0080\u0002\u001bT\u0003"), rec.IndexOf("\u001d!\u0001Double Height"),
				rec.IndexOf("\u001d\\\u0003\u0000HHHH"), rec.IndexOf("\u001d$!\u0000%%%%"), rec.IndexOf("\f===="), rec.IndexOf("\u001dkI\u0010{A18091028-424-2") };
			// Every expected step must be present; -1 marks one that was not found.
			Assert.DoesNotContain(-1, order);
			// Equal to its own sorted order, so the steps appear in the listed sequence.
			Assert.Equal(order.OrderBy(i => i), order);
		}

		[Fact]
		public void PrintBitmapPrintsTheChosenFileAndNothingWhenCancelled()
		{
			string rec = Print("Print Bitmap", Pick(Bitmap(64, 16)), Pick(null));
			// 64 dots wide is 8 bytes per row, 16 rows high, with some dot set; the cancelled
			// second click adds no image.
			Assert.Equal(new[] { Tuple.Create(64, 16, true) }, Images(rec));
			// The data's first byte is 0xff because the black square is h / 2 = 8 pixels wide and
			// so fills the first 8 dots of the top row.
			Assert.Contains("\u001ba\u0001\u001dv0\u0000\u0008\u0000\u0010\u0000\u00ff", rec);
			// Three pieces means the closing sequence occurs exactly twice across the two clicks.
			Assert.Equal(3, rec.Split(new[] { "\u001dVA\u0000" }, 0).Length);
		}

		[Fact]
		public void PrintTtfPrintsEachSampleAsAnImageOfItsSize()
		{
			var images = Images(Print("Print TTF"));
			Assert.Equal(45, images.Count);
			Assert.All(images, image => Assert.True(image.Item3));
			// Image heights grow from sample 0 to 15 to 30, then stay the same at 40.
			Assert.True(images[0].Item2 < images[15].Item2 && images[15].Item2 < images[30].Item2);
			Assert.Equal(images[30].Item2, images[40].Item2);
		}

		[Fact]
		public void ANonzeroStatusPrintsNothing()
		{
			using (var printer = new StandIn("-s 32"))
			using (var form = Show(new Form1())) {
				TypeIp(form, "127.0.0.1");
				Click(form, "Connect");
				Assert.Equal(new[] { "Printer Status get Error ErrorCode = 32" }, Click(form, "Print Text"));
				Assert.DoesNotContain("Chicken", printer.Text);
			}
		}
	}
}
