/*
 * Drives the add and edit popup the way a browser would: SitePage.Save loads the form and posts it
 * back with field values, then ListPageWith pages through the list until the saved name shows and
 * Cells splits that row. Names come from SitePage.Unique, so rows left by other runs never match.
 * Cell 1 holds the ID, 6 the unit price, 7 on hand, 8 on order and 9 the reorder level.
 */
using Xunit;

namespace SampleProjectCSharp.Tests
{
	/// <summary>
	/// The popup form (product2.aspx) that adds a product or edits one.
	/// </summary>
	public class ProductFormTests
	{
		/// <summary>
		/// The script expected after a save is written; when it is missing, as in the
		/// empty-supplier case, nothing was stored.
		/// </summary>
		const string Refresh = "<script>window.opener.document.forms[0].submit(); window.close();</script>";

		[Fact]
		public async Task NewProductKeepsTheLeadingNumbersOfPriceAndReorderLevel()
		{
			Assert.Contains("Product - NEW", (await SitePage.Get("product2.aspx")).Html);
			var name = SitePage.Unique("New");
			// From "12abc" and "7.9" only the leading digits are kept, so the list shows 12.0000
			// and 7.
			Assert.StartsWith("<script>window.opener.document.forms[0].hiddenRefresh.value = '1';</script>" + Refresh, (await SitePage.Save("product2.aspx", name, unitPrice: "12abc", reorderLevel: "7.9")).Html);
			var cells = (await SitePage.ListPageWith(">" + name + "<"))!.Cells(">" + name + "<");
			Assert.Equal("<td>12.0000</td>", cells[6]);
			Assert.Equal("<td>7</td>", cells[9]);
		}

		[Fact]
		public async Task EditShowsTheStoredValuesAndSavesChanges()
		{
			var name = SitePage.Unique("Edit");
			var (id, _) = await SitePage.NewProduct(name, discontinued: true);
			var form = (await SitePage.Get("product2.aspx?product=" + id)).Html;
			Assert.Contains("Product - EDIT", form);
			Assert.Contains("value=\"" + name + "\" name=\"txtProductName\"", form);
			Assert.Contains("value=\"1 box\" name=\"txtQtyPerUnit\"", form);
			Assert.Contains("value=\"5\" name=\"txtOnHand\"", form);
			Assert.Contains("type=\"checkbox\" checked=\"checked\"", form);
			var renamed = SitePage.Unique("Edited");
			Assert.Contains(Refresh, (await SitePage.Save("product2.aspx?product=" + id, renamed, unitPrice: "3", onHand: "8")).Html);
			var cells = (await SitePage.ListPageWith(">" + renamed + "<"))!.Cells(">" + renamed + "<");
			Assert.Equal("<td>" + id + "</td>", cells[1]);
			Assert.Equal("<td>3.0000</td>", cells[6]);
			Assert.Equal("<td>8</td>", cells[7]);
			// 6 is the on-order value that SitePage.Save always posts.
			Assert.Equal("<td>6</td>", cells[8]);
		}

		[Fact]
		public async Task UnknownProductShowsAnEmptyEditForm()
		{
			// int.MaxValue, an ID that no row should hold.
			var form = (await SitePage.Get("product2.aspx?product=2147483647")).Html;
			Assert.Contains("Product - EDIT", form);
			Assert.DoesNotContain("type=\"text\" value=", form);
			Assert.DoesNotContain("checked", form);
		}

		[Fact]
		public async Task EmptySupplierWritesNoProduct()
		{
			var name = SitePage.Unique("NoSupplier");
			Assert.DoesNotContain(Refresh, (await SitePage.Save("product2.aspx", name, supplierID: "")).Html);
			Assert.Null(await SitePage.ListPageWith(name));
		}
	}
}
