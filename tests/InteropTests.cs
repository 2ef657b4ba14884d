/*
 * Checks that __clsPDFCreator_EventProvider calls each added handler on every print, stops calling
 * a removed one and calls none after Dispose.
 */
using Microsoft.VisualBasic;
using PDFCreator;
using Xunit;

namespace wordtopdf.Tests
{
	public class InteropTests : ConverterTest
	{
		[Fact]
		public void EventProvider_AddsRemovesAndDisposesHandlers()
		{
			// CreateObject finds the stub server by its ProgId.
			_clsPDFCreator server = (_clsPDFCreator)Interaction.CreateObject("PDFCreator.clsPDFCreator");
			server.set_cOption("AutosaveDirectory", folder);
			server.set_cOption("AutosaveFilename", "report");
			string docx = Docx("report", "text");
			int first = 0, second = 0, errors = 0;
			__clsPDFCreator_eReadyEventHandler one = () => first++;
			__clsPDFCreator_eReadyEventHandler two = () => second++;
			__clsPDFCreator_EventProvider events = new __clsPDFCreator_EventProvider(server);
			events.add_eReady(one);
			events.add_eReady(two);
			events.add_eError(() => errors++);

			// The stub raises its events before cPrintFile returns, so the counts can be checked
			// right after each call.
			server.cPrintFile(docx);
			Assert.Equal(new[] { 1, 1, 0 }, new[] { first, second, errors });

			events.remove_eReady(one);
			server.cPrintFile(docx);
			Assert.Equal(new[] { 1, 2, 0 }, new[] { first, second, errors });

			events.Dispose();
			server.cPrintFile(docx);
			Assert.Equal(new[] { 1, 2, 0 }, new[] { first, second, errors });
		}
	}
}
