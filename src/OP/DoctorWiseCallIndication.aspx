<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="DoctorWiseCallIndication.aspx.vb" Inherits="OP_DoctorWiseCallIndication" %>


<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1.0, maximum-scale=1.0, user-scalable=0" />
    <title>Doctor Wise Call Indication</title>
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../css/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/jquery-DT-pagination.css" rel="stylesheet" type="text/css" />
     <script src="../Script/jquery-1.9.1.js" type="text/javascript"></script>
     <script src="../Script/DoctorWiseCallIndication.js" type="text/javascript"></script>
      <script type="text/javascript">
          $(document).ready(function () {
              var hoCode = '<%= Session("HoCode") %>';
              var today = new Date();
              var dd = today.getDate();
              var mm = today.getMonth() + 1; //January is 0!
              var yyyy = today.getFullYear();
              if (dd < 10) {
                  dd = '0' + dd
              }
              if (mm < 10) {
                  mm = '0' + mm
              }
              var fdate = eval(mm + "/01/" + yyyy);
              var tdate = eval(mm + "/" + dd + "/" + yyyy);
              $("#lbldate").val(fdate);
            

          });
    </script>
  
</head>
<body style="">
    <form id="form1" runat="server">
    <div id="DivRight1" style="z-index:100000; position:absolute; right:10px">

 

</div>
  <asp:ScriptManager ID="ScriptManager2" runat="server">
  </asp:ScriptManager>
  

<asp:UpdateProgress ID="updateProgress1" runat="server">
    <ProgressTemplate>
    <div class="divLoadStatus" style="top:40px">Working...Please Wait...</div>
    </ProgressTemplate>
</asp:UpdateProgress>
<div id="divLoadStatus1" class="divLoadStatus" style="display:none;top:40px">            
            Refreshing....</div>
            

        <asp:UpdateProgress ID="divLoadMessage" runat="server">
            <ProgressTemplate>
                <div class="divLoadStatus" style="top:28px">
                    Processing.. Please Wait...</div>
            </ProgressTemplate>
        </asp:UpdateProgress>
 <asp:UpdatePanel ID="UpdatePanel1" runat="server">
            <ContentTemplate>

    <div style="width:100%">
          
           <table style="width: 100%; margin: 0px auto; background-color: #F0EEEE; border: 1px solid #70C2EF;font-size:11px;font-family: Verdana" >
                        
                        <tr>
                          
                         
                            <td style="height:20px;width:5%; padding-left:2%">
                           
                                      <input id="txtfrom" runat="server" type="text" class="TextMask" style="width:120px" onkeypress="return NumbersOnly(event);"/>          
                     &nbsp; To
                      <input id="txtto" runat="server" type="text" class="TextMask" style="width:120px" onkeypress="return NumbersOnly(event);"/>              
                     &nbsp; <asp:Button ID="butsearch" runat="server" Text="Search [Alt+R]" class="NewButton" AccessKey="r"/>
                    
          </td>
           <td style="width:2%; font-weight:bold " align="right">
                   Date:    <asp:Label ID="lbdate" runat="server" name="lbdate" style="width:120px" Text="" class="TextMask"></asp:Label>
                   </td>
                         
                        
            </tr>
            </table>
    <br />
            
           <table style="width:30%;margin-bottom: 3px;background-color:#F0EEEE;border:1px solid #70C2EF;font:13px verdana"   >
                         <tbody id="datTb" >
            <tr style="font-size:12px;background-color: #70C2EF;" >
           
                            <td style="text-align:center;  color:White;width:2%">Date</td>
                            <td style="text-align:center; color:White;width:5%">Doctor</td>
                                <td style="text-align:center; color:White;width:2%">Cancel</td>
                            
            </tr>
            <asp:Repeater ID="rptdoccall" runat="server">
            <HeaderTemplate>

            </HeaderTemplate>
            <ItemTemplate>
                                     <tr>
                                     <td>
                                    <asp:Label ID="lbldate" runat="server" name="lbldate" width="70px" Text='<%#Container.DataItem("lbldate")%>'></asp:Label>
                                    
                                    </td>
                                    <td>
                                    
                                           <input id="txtDoctor" runat="server" type="text" style="width: 50%;font-size: 12px;" placeholder="Doctor" value='<%#Container.DataItem("docname")%>'/>
                                           <input type="hidden" id="hiddoctor" runat="server" value='<%#Container.DataItem("docode")%>'/>   
                                             <asp:HiddenField ID="hdnmode" runat="server" />          
                                    </td>
                                    
                                    <td style="text-align:center">
                                        <asp:CheckBox ID="chkcancel" runat="server" ToolTip="Cancel" Checked='<%# IIf(Container.DataItem("DOC_CANCEL")="Y","true","false")%>'/>
                                    </td>


                                      </tr>
                                     
            </ItemTemplate>
            <FooterTemplate>
                                     </tbody>
                                     </table>
                                     
                            
                                     
            </FooterTemplate>
            </asp:Repeater>
                        </table>
                              <table style="width:100%; margin: 0px auto;background-color:#F0EEEE;border:1px solid #70C2EF;font:13px verdana" class="style12" >
                        <tr>
                        <td style="text-align:right;">
                            <asp:Button ID="btnsave" runat="server" Text="Save [Alt+S]" class="NewButton" AccessKey="s"/>                       
                        </td> 
                        </tr>
                        
                        </table>

                        </div>
   
            </ContentTemplate>
            <Triggers>
                <asp:AsyncPostBackTrigger ControlID="btnsave" EventName="Click" />
                 <asp:AsyncPostBackTrigger ControlID="butsearch" EventName="Click" />
            </Triggers>
        </asp:UpdatePanel>

    </form>
</body>
</html>
