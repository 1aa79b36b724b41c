/*
 * Checks the entry redirect and the product list: its row numbers, edit and delete links, pager,
 * delete postback and the hiddenRefresh flag that the popup sets. Every test adds rows to the same
 * site through SitePage, so the assembly attribute below runs them one at a time; an insert during
 * another test's paging could shift rows between pages.
 */
using System.Net;
using System.Text.RegularExpressions;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace SampleProjectCSharp.Tests
{
	/// <summary>
	/// The product list (product.aspx) and the entry page that sends the browser to it.
	/// </summary>
	public class ProductListTests
	{
		[Fact]
		public async Task Webform1RedirectsToTheList()
		{
			var page = await SitePage.Get("webform1.aspx");
			// SitePage's client follows no redirects, so the 302 itself is checked.
			Assert.Equal(HttpStatusCode.Found, page.Response.StatusCode);
			Assert.EndsWith("product.aspx", page.Response.Headers.Location!.ToString());
		}

		[Fact]
		public async Task ListNumbersRowsAndLinksEditAndDelete()
		{
			var name = SitePage.Unique("List");
			var (id, page) = await SitePage.NewProduct(name);
			var numbers = Regex.Matches(page.Html, "<tr>\\s*<td>(\\d+)</td>").Select(m => int.Parse(m.Groups[1].Value)).ToList();
			// Rows are numbered across pages in tens: a page starts at 1, 11, 21 and so on, and
			// counts up by one.
			Assert.Equal(1, numbers[0] % 10);
			Assert.Equal(Enumerable.Range(numbers[0], numbers.Count), numbers);
			var cells = page.Cells(">" + name + "<");
			Assert.Equal("<td>" + id + "</td>", cells[1]);
			Assert.Contains("window.open(&#39;product2.aspx?product=" + id + "&#39;", cells[10]);
			Assert.Contains("onclick=\"return confirm(&#39;Confirm Delete?&#39;)\"", cells[11]);
		}

		[Fact]
		public async Task PagerShowsPageTwoFromRowEleven()
		{
			// Eleven rows make sure that a second page exists.
			for (int i = 0; i < 11; i++)
				await SitePage.Save("product2.aspx", SitePage.Unique("Paging"));
			var second = (await (await SitePage.Get("product.aspx")).Next())!;
			Assert.Equal("11", second.FirstRow);
		}

		[Fact]
		public async Task DeleteRemovesTheProductFromTheReboundList()
		{
			var name = SitePage.Unique("Delete");
			var (_, page) = await SitePage.NewProduct(name);
			// Posting the delete link's target skips its confirm prompt, which runs only in a
			// browser.
			var target = Regex.Match(page.Cells(">" + name + "<")[11], "__doPostBack\\(&#39;([^&]+)&#39;").Groups[1].Value;
			Assert.DoesNotContain(name, (await page.PostBack(target)).Html);
			Assert.Null(await SitePage.ListPageWith(name));
		}

		[Fact]
		public async Task RefreshFlagRebindsTheList()
		{
			var name = SitePage.Unique("Refresh");
			var (id, page) = await SitePage.NewProduct(name);
			var renamed = SitePage.Unique("Renamed");
			await SitePage.Save("product2.aspx?product=" + id, renamed);
			Assert.Contains(name, (await page.Post(new() { ["hiddenRefresh"] = "0" })).Html);
			Assert.Contains(renamed, (await page.Post(new() { ["hiddenRefresh"] = "1" })).Html);
		}
	}
}
