using System.Net;
using System.Text.RegularExpressions;
using Xunit;

namespace SampleProjectCSharp.Tests
{
	/// <summary>
	/// One answer of the site started by the test command, and the postbacks a browser would send
	/// from it.
	/// </summary>
	public class SitePage
	{
		static readonly HttpClient Client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false }) { BaseAddress = new Uri("http://127.0.0.1:8080/") };

		public string Url = "";
		public string Html = "";
		public HttpResponseMessage Response = null!;

		public static async Task<SitePage> Get(string url)
		{
			return await Send(url, new HttpRequestMessage(HttpMethod.Get, url));
		}

		/// <summary>
		/// Posts the form back with its hidden fields, changed or joined by the fields given.
		/// </summary>
		public async Task<SitePage> Post(Dictionary<string, string> fields)
		{
			var form = new Dictionary<string, string>();
			foreach (Match input in Regex.Matches(Html, "<input[^>]*type=\"hidden\"[^>]*>"))
				form[Attribute(input.Value, "name")] = WebUtility.HtmlDecode(Attribute(input.Value, "value"));
			foreach (var field in fields)
				form[field.Key] = field.Value;
			return await Send(Url, new HttpRequestMessage(HttpMethod.Post, Url) { Content = new FormUrlEncodedContent(form) });
		}

		public Task<SitePage> PostBack(string target)
		{
			return Post(new Dictionary<string, string> { ["__EVENTTARGET"] = target });
		}

		/// <summary>
		/// The list page after this one, through the pager's "&gt;" link; null on the last page.
		/// </summary>
		public async Task<SitePage?> Next()
		{
			var next = Regex.Match(Html, "__doPostBack\\(&#39;([^&]+)&#39;,&#39;&#39;\\)\">&gt;");
			if (!next.Success)
				return null;
			var page = await PostBack(next.Groups[1].Value);
			Assert.NotEqual(FirstRow, page.FirstRow);
			return page;
		}

		/// <summary>
		/// The row number of the first product row on this list page.
		/// </summary>
		public string FirstRow => Regex.Match(Html, "<tr>\\s*<td>(\\d+)</td>").Groups[1].Value;

		/// <summary>
		/// The list page that shows the text, paging forward from the first; null when none does.
		/// </summary>
		public static async Task<SitePage?> ListPageWith(string text)
		{
			SitePage? page = await Get("product.aspx");
			while (page != null && !page.Html.Contains(text))
				page = await page.Next();
			return page;
		}

		/// <summary>
		/// Saves the popup form, new or for the product given, with the fields given.
		/// </summary>
		public static async Task<SitePage> Save(string url, string name, string supplierID = "1", string unitPrice = "1", string onHand = "5", string reorderLevel = "0", bool discontinued = false)
		{
			var fields = new Dictionary<string, string> { ["txtProductName"] = name, ["txtSupplierID"] = supplierID, ["txtCategoryID"] = "2", ["txtQtyPerUnit"] = "1 box", ["txtUnitPrice"] = unitPrice, ["txtOnHand"] = onHand, ["txtOnOrder"] = "6", ["txtReOrderLevel"] = reorderLevel, ["btnSave"] = "Save" };
			if (discontinued)
				fields["chkDiscontinued"] = "on";
			return await (await Get(url)).Post(fields);
		}

		/// <summary>
		/// Adds a product of that name through the popup; gives the ID and the list page it shows on.
		/// </summary>
		public static async Task<(int, SitePage)> NewProduct(string name, bool discontinued = false)
		{
			await Save("product2.aspx", name, discontinued: discontinued);
			var page = (await ListPageWith(">" + name + "<"))!;
			return (int.Parse(Regex.Match(page.Cells(">" + name + "<")[1], "\\d+").Value), page);
		}

		/// <summary>
		/// The cells, tags included, of the list row that holds the text, from the row number on.
		/// </summary>
		public string[] Cells(string text)
		{
			var row = Regex.Matches(Html, "<tr>.*?</tr>", RegexOptions.Singleline).First(r => r.Value.Contains(text)).Value;
			return Regex.Matches(row, "<td.*?</td>").Select(c => c.Value).ToArray();
		}

		public static string Unique(string prefix)
		{
			return prefix + " " + Guid.NewGuid().ToString("N").Substring(0, 12);
		}

		static async Task<SitePage> Send(string url, HttpRequestMessage request)
		{
			var response = await Client.SendAsync(request);
			return new SitePage { Url = url, Response = response, Html = await response.Content.ReadAsStringAsync() };
		}

		static string Attribute(string tag, string name)
		{
			return Regex.Match(tag, name + "=\"([^\"]*)\"").Groups[1].Value;
		}
	}
}
