/*
 * Shows the product list in a paged grid and opens a popup editor for adding or changing a
 * product. Each data row is numbered and given an edit cell that opens product2.aspx for that
 * product, plus a delete cell that asks for confirmation. When the popup saves, it sets
 * hiddenRefresh to "1" and submits this page, so Page_Load reloads the grid. Delete commands and
 * page changes also reload the grid.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace SampleProjectCSharp
{
	public class product : System.Web.UI.Page 
	{
		protected System.Web.UI.WebControls.DataGrid datagrid;
		protected System.Web.UI.HtmlControls.HtmlInputHidden hiddenRefresh;
		protected System.Web.UI.WebControls.Button btnNew;

		private void Page_Load(object sender, System.EventArgs e)
		{
			btnNew.Attributes["onClick"] = "javascript: window.open('product2.aspx','', 'width=600,height=350,left=200,top=150,scrollbars=yes,resizable=yes'); return false;";
			
			// The grid reloads on the first request or when the popup has set the flag. The flag
			// is reset so that later postbacks do not reload it again.
			if (!this.Page.IsPostBack || hiddenRefresh.Value == "1")
			{
				hiddenRefresh.Value = "0";
				BindDataGrid();
			}
		}

		protected override void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		private void InitializeComponent()
		{    
			this.datagrid.ItemCommand += new DataGridCommandEventHandler(this.datagrid_ItemCommand);
			this.datagrid.PageIndexChanged += new System.Web.UI.WebControls.DataGridPageChangedEventHandler(this.datagrid_PageIndexChanged);
			this.datagrid.ItemDataBound += new System.Web.UI.WebControls.DataGridItemEventHandler(this.datagrid_ItemDataBound);
			this.Load += new System.EventHandler(this.Page_Load);

		}

		private void BindDataGrid()
		{
			datagrid.DataSource = Product.List();
			datagrid.DataBind();
		}

		private void datagrid_ItemDataBound(object sender, System.Web.UI.WebControls.DataGridItemEventArgs e)
		{
			// Only data rows qualify, so header, footer and pager rows are skipped. DataSetIndex
			// counts across the whole source: with 10 rows a page, the first row of page 2 shows
			// 11. Cell 1 holds the product ID, which the edit link and the delete command both
			// read.
			if (e.Item.ItemType ==  System.Web.UI.WebControls.ListItemType.Item || e.Item.ItemType == System.Web.UI.WebControls.ListItemType.AlternatingItem || e.Item.ItemType == System.Web.UI.WebControls.ListItemType.SelectedItem)
			{
				// Put row number
				e.Item.Cells[0].Text = (e.Item.DataSetIndex + 1).ToString();

				// Put edit link
				e.Item.Cells[10].Attributes["onClick"] = "javascript: window.open('product2.aspx?product=" + e.Item.Cells[1].Text + "','', 'width=600,height=350,left=200,top=150,scrollbars=yes,resizable=yes'); return false;";

				// Put delete link
				e.Item.Cells[11].Attributes["onclick"] = "return confirm('Confirm Delete?')";
			}
		}

		private void datagrid_ItemCommand(object source, System.Web.UI.WebControls.DataGridCommandEventArgs e)
		{
			switch(e.CommandName)
			{
				case "Delete":

					// The grid reloads only when the delete reports success. The ID text must
					// parse as an integer or Convert throws.
					if(Product.Delete(Convert.ToInt32(e.Item.Cells[1].Text)))
					BindDataGrid();

					break;
			}
		}

		private void datagrid_PageIndexChanged(object source, System.Web.UI.WebControls.DataGridPageChangedEventArgs e)
		{
			// The new page index is set before binding so that DataBind shows the chosen page.
			datagrid.CurrentPageIndex = e.NewPageIndex;
			BindDataGrid();
		}	
	}
}
