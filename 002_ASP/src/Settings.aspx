<%@ Page Language="VB" AutoEventWireup="false" CodeFile="Settings.aspx.vb" Inherits="Settings" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server"><title>Computer Reporter - Settings</title>
  <style>
  BODY {font-family: Arial; font-size:9pt;}
  DIV, TD {font-family: Arial; font-size:9pt;}

  a:link {color: black; text-decoration: none;}
  a:visited {color: black; text-decoration: none;}
  a:hover {color:black; text-decoration: underline;}
  a:active {color: black; text-decoration: none;}

    .style1
    {
        height: 18px;
        width: 226px;
    }
    .style2
    {
        width: 226px;
    }
    .style3
    {
        height: 18px;
    }
  .style4
  {
      width: 100%;
  }
  </style>  
</head>
<body>
    <form id="form1" runat="server">
    <div>
    <table class="style4"><tr><td style="text-align:left">
        </td>
        <td valign="middle" style="text-align:right">
            </td>
        </tr>
        <tr><td colspan="2"><hr /></td></tr>
        </table>
        
    <table>
      <tr>
        <td class="style1" >
            Computer Reporter License Key:</td>
        <td class="style3">
            <asp:TextBox ID="txtLicenseKey" runat="server" Width="184px" 
                Font-Size="X-Small"></asp:TextBox>
                        </td>
                        <td valign="middle">
                            <asp:Label ID="lblLicenseStatus" runat="server" Text="Expires &quot;date&quot;" 
                Font-Bold="True" ForeColor="White" Font-Size="Smaller"></asp:Label>&nbsp;
                        </td>
                      </tr>
                   </table>


            <asp:MultiView ID="MultiView1" runat="server">
                <asp:View ID="View1" runat="server">
                    <table>
                      <tr>
                        <td class="style2" colspan="4">
                            <asp:CheckBox ID="chkHDAlerts" runat="server" Text="Show Low Disk Space Warnings" 
                                AutoPostBack="True" />
                              <div id="divHDAlerts" runat="server" visible="False">
                              Replace icons with warning if there is less than 
                            <asp:TextBox ID="txtHDLevel" runat="server" Width="24px" 
                                  Font-Size="Smaller"></asp:TextBox>
                              GB of space left.
                            </div>                                          
                            <br />
                            &nbsp;<asp:CheckBox ID="chkRamAlerts" runat="server" 
                                Text="Show Low Physical RAM Warnings" AutoPostBack="True" />
                              <div id="divRamWarning" runat="server" visible="False">
                              Replace icons with warning if there is less than 
                            <asp:TextBox ID="txtRamThreshold" runat="server" Width="48px" 
                                  Font-Size="Smaller"></asp:TextBox>
                              MB of Physical RAM left.                                         
                            </div>                                          
                            <br />
                            &nbsp;<asp:CheckBox ID="chkSoftYes" runat="server" AutoPostBack="True" 
                                Text="Show Computers that HAVE the following software installed" />
                            <br />
                            <div id="divSoftYes" runat="server">
                              <table class="style4">
                                <tr>
                                  <td class="style2">
                                    Enter Partial Software Name to Query (may have multiples;<br /> 
                                    use &quot;,&quot; seperator):</td>
                                  <td>
                                      <asp:TextBox ID="txtSoftYes" runat="server" Font-Size="Smaller" Width="152px"></asp:TextBox>
                                <asp:Button ID="btnAddSoftYes" runat="server" Text="Add" 
                                          Font-Size="Smaller" />
                                <br />                            
                                <asp:GridView ID="gridSoftYes" runat="server" Font-Size="Smaller" 
                                          Width="360px" DataKeyNames="SoftwareName">
                                        <RowStyle Wrap="False" HorizontalAlign="Center" />
                                        <HeaderStyle BackColor="Highlight" BorderStyle="None" 
                                            ForeColor="White" />
                                        <AlternatingRowStyle BackColor="LightSteelBlue" />
                                        <Columns>
                                            <asp:CommandField DeleteText="Remove" HeaderText="Remove Entry" 
                                                ShowDeleteButton="True" />
                                        </Columns>
                                        </asp:GridView>
                                </td>
                              </tr>
                            </table>
                            </div>                      


                        </td>
                      </tr>
                    </table>
                </asp:View>
                <asp:View ID="View2" runat="server">

                </asp:View>
            </asp:MultiView>

                    <table>
                      <tr>
                        <td>
                            &nbsp;<asp:Label ID="lblStatus" runat="server" Font-Bold="True" 
                                Font-Size="Smaller" ForeColor="Blue"></asp:Label>
                            <br />
                            <asp:Button ID="btnSave" runat="server" Text="Save Settings" 
                                Font-Size="Smaller" />
                            <asp:Button ID="btnCancel" runat="server" Text="Cancel" 
                                Font-Size="Smaller" />
                          </td>
                        </tr>
                      </table>

<asp:GridView ID="gridAppSettings" runat="server" Visible="false">
</asp:GridView>
    
    </div>
    </form>
</body>
</html>
