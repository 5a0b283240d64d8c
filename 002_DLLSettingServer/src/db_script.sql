-- Schema of the StockDB-Callebex database. UpdateDB.Create_Tables runs it once, right after it
-- creates the database, one batch per GO line. Tables, views and the login procedure used by
-- DLLSetting_Server, Component_Managment and GaldeRio; no data.
-- Active = 0 means active. Keys that the sync copies between servers are plain columns; keys the
-- code never supplies are IDENTITY.

-- Settings
CREATE TABLE System_Initialization (
    PosRet bit, Is_Serveces_PC bit, BackUp_Open bit, BackUp_Close bit, Path_BackUp nvarchar(250),
    Defult_Cust nvarchar(50), Defult_Resou nvarchar(50), Is_OpenFrm_WithOut bit, Auto_Syn_Data bit,
    CustomPrint_Inv bit, GroupsPrintPage bit, GroupsPrintName bit, Stop_Frm_Pymint bit,
    Stop_Pos_Casher_Print bit, Reset_Seqans bit, Show_Tapg_Prace bit, Rpt_With_Tax bit,
    Is_MaregItem_Inv bit, Caher_Printer nvarchar(100), Time_Syn_Data decimal(18, 2),
    Acc_Level int, Dec_Round int,
    Acc_no_Assignment nvarchar(50), Acc_no_Advances nvarchar(50), Acc_no_Covenant nvarchar(50),
    Acc_no_Emp nvarchar(50), Acc_Tax2 nvarchar(50), Acc_Prush nvarchar(50), Acc_Pay nvarchar(50),
    Acc_Tax_Pay nvarchar(50), Acc_Tax_Pruch nvarchar(50), Acc_Descount nvarchar(50),
    Acc_First_Balance nvarchar(50), Acc_First_Story nvarchar(50), Acc_Salary nvarchar(50),
    Acc_Premium_Emp nvarchar(50), Acc_Transfer_Between_Stores nvarchar(50),
    TxtAcc_Transfer_Between_Bransh nvarchar(50), Acc_Commissions_Khat nvarchar(50),
    Broker_Account_Khat nvarchar(50), Acc_Com nvarchar(50), Acc_Profit_Loss nvarchar(50),
    Default_Inventory_Acc nvarchar(50), Sales_Return_Acc nvarchar(50),
    Purchase_Return_Acc nvarchar(50), Discount_Earned_Acc nvarchar(50),
    Old_Years_Purchase_Return_Acc nvarchar(50), Old_Years_Purchase_Sales_Acc nvarchar(50),
    Old_Years_Purchase_Cost_Acc nvarchar(50), Old_Years_Sales_Cost_Acc nvarchar(50),
    Acc_Increase_inventory nvarchar(50), Acc_Inventory_shortage nvarchar(50)
)
GO
CREATE TABLE CFG_INVOICES (
    IsTax bit, PriceWithTax bit, PriceWithTax_Push bit, PayOutStored bit, Is_MaregItem_Inv bit,
    WithOut_Experdate bit, IsSaleOutCost bit, Inv_Types_Sale int, Inv_Types_Prush int,
    Defolt_Vat_Types int, is_Save_Syn bit, is_Auto_Syn bit, Mints_Auto_Syn int
)
GO
CREATE TABLE CFG_OPS (Rpt_With_Tax bit)
GO
CREATE TABLE CFG_RPT (Header_Rpt varbinary(max), Foater_Rpt1 nvarchar(250), Foater_Rpt2 nvarchar(250))
GO
CREATE TABLE Foundation (
    id int PRIMARY KEY, nameA nvarchar(100), nameE nvarchar(100), FieldA nvarchar(100),
    FieldE nvarchar(100), Address nvarchar(250), AddressA nvarchar(250), AddressE nvarchar(250),
    bsn_no nvarchar(50), licence_no nvarchar(50), Activity nvarchar(100), Activity_EN nvarchar(100),
    Tel nvarchar(50), Mobile nvarchar(50), Fax nvarchar(50), Email nvarchar(100),
    Code_Email nvarchar(100), website nvarchar(100), Logo varbinary(max), Exchangeval decimal(18, 4),
    tax decimal(18, 2), tax2 decimal(18, 2), port nvarchar(50), tax_no nvarchar(50),
    tax_no2 nvarchar(50), finyear_date1 datetime, finyear_date2 datetime, OtherA1 nvarchar(250),
    OtherA2 nvarchar(250), OtherE1 nvarchar(250), OtherE2 nvarchar(250), Street_AR nvarchar(100),
    District_AR nvarchar(100), City_AR nvarchar(100), Address_AR nvarchar(250),
    Street_EN nvarchar(100), District_EN nvarchar(100), City_EN nvarchar(100),
    Address_EN nvarchar(250), BuildingNumber nvarchar(20), Additional_Number nvarchar(20),
    Owner_Name_AR nvarchar(100), Owner_Name_EN nvarchar(100)
)
GO

-- Invoices
CREATE TABLE Invoic_H (
    id int IDENTITY(1, 1) PRIMARY KEY, Branch_no int, Dco_no int, Doc_Code int, Doc_Date datetime,
    Safe_no int, Inv_Type int, SubAcc_no int, Push_Type int, Amount decimal(18, 4),
    Acc_no_Cash int, PaidUp_Cash decimal(18, 4), Acc_no_Net int, PaidUp_Net decimal(18, 4),
    InvAllDiscount bit, Discount decimal(18, 4), Tax decimal(18, 4), IS_Buy int, Salesman int,
    REV_NUMBER int, REV_Inv_No int, Is_PraceWithTax bit, Details nvarchar(250),
    Inv_Tax_No nvarchar(50), Inv_Resours_ID nvarchar(50), CarrentDate datetime, User_no int,
    Frm_on int
)
GO
CREATE TABLE Inv (
    proc_id int IDENTITY(1, 1) PRIMARY KEY, proc_type int, id int, date datetime, inv_type int,
    safe int, stock int, cust_id int, sales_emp int, tot_purch float, tot_sale float, tot_net float,
    purch_rest_id int, sale_rest_id int, InvId_Return int, branch int, IS_Buy bit, minus float,
    paid float, salesman int, tax float, pay_type int, bank int, tax_ats float, disc float,
    refno nvarchar(50), cust_disc float, custdiscadd float, rest_type int, tawla int, delivery int,
    reserv_custname nvarchar(100), reserv_custtel nvarchar(50), reserv_custtel2 nvarchar(50),
    reserv_custadd nvarchar(250), reserv_date datetime, reserv_notes nvarchar(250), mobapp_id int,
    fees float, client_type int, client_name nvarchar(100), client_mobile nvarchar(50),
    Details nvarchar(250), Inv_Resours_ID nvarchar(50), Inv_Tax_No nvarchar(50),
    Is_PraceWithTax bit, Is_CashNet bit, Doc_No int, Doc_Code int, Doc_Date datetime,
    User_No int, is_Inv_Desc bit, Pos_no int
)
GO
CREATE TABLE Inv_Sub (
    proc_id int, proc_type int, currency_from int, unit int, val float, val1 float,
    exchange_price float, expire_date datetime, taxperc float, taxval float, discount float,
    New_Sal_price float, P_Tax2_Rate float
)
GO
CREATE TABLE Inv_Temp (proc_id int, UpdateProcess nvarchar(1), Branch_no int)
GO
CREATE TABLE Mains_proc_id (proc_id int, Main_proc_id int)
GO

-- Accounts and entries
CREATE TABLE Accounts_Index (
    Code int PRIMARY KEY, AName nvarchar(100), Nature int, Type int, ParentCode int, Date datetime,
    UserName nvarchar(50), IValue float, FinalAcc int, Total_Debts float, Total_Credits float,
    Account_Value float, Acc_branch int
)
GO
-- One table for both shapes of an entry: flat lines (Restrictions, FrmShowRestrict) and the
-- header of Restrictions_Sub (the sync).
CREATE TABLE Restrictions (
    id int, date datetime, doc_no int, type int, state int, notes nvarchar(250), branch int,
    inv_no int, acc_no int, Coins_no int, Coins_rate float, sub_Acc_no int, Debit_Amount float,
    Credit_Amount float, Debit_Equl float, Credit_Equl float, Branch_no int, User_no int,
    CurrentDate datetime, Refrence nvarchar(100), doc_code bigint, Cost_id int, is_Neutral bit,
    Is_Inventory bit
)
GO
CREATE TABLE Restrictions_Sub (
    res_id int, dept float, credit float, acc_no int, notes nvarchar(250), branch int
)
GO
CREATE TABLE Coins (
    Coin_no int PRIMARY KEY, Coin_Name nvarchar(50), Coin_EName nvarchar(50), Coin_Char nvarchar(10),
    Coin_Rate decimal(18, 4), Sub_Coin_Name nvarchar(50), is_Coin_System bit, State bit
)
GO

-- Items and stock
CREATE TABLE Currencies (
    id int PRIMARY KEY, symbol nvarchar(100), nameEN nvarchar(100), barcode nvarchar(50),
    is_mezan bit, Is_Serveces bit, group_id int, unit int, purch_price float, sale_price float,
    [limit] int, discount float, tax_group int, tax float, tax2 float, Active bit
)
GO
CREATE TABLE curr_units (
    curr int, unit int, perc int, purch float, sale float, barcode nvarchar(50)
)
GO
CREATE TABLE Stocks (
    id int PRIMARY KEY, name nvarchar(100), branch int, status int, IS_Default bit,
    notes nvarchar(250), Acc_no int, sub_no int
)
GO
CREATE TABLE Stock_Emps (stock_id int, emp_id int)
GO
CREATE TABLE Safes (
    id int PRIMARY KEY, name nvarchar(100), branch int, status int, IS_Default bit,
    notes nvarchar(250)
)
GO
CREATE TABLE Safe_Emps (safe_id int, emp_id int)
GO
CREATE TABLE groups (
    id int PRIMARY KEY, name nvarchar(100), nameEN nvarchar(100), color int, printer nvarchar(100)
)
GO
CREATE TABLE units (id int PRIMARY KEY, name nvarchar(100))
GO
CREATE TABLE tax_groups (id int PRIMARY KEY, nameAR nvarchar(100), nameEN nvarchar(100), value float)
GO
CREATE TABLE T_Vat_Types (
    ID_Vat int PRIMARY KEY, Des_Vat nvarchar(100), Vat decimal(18, 2), Symbol nvarchar(10)
)
GO
CREATE TABLE Inv_Types (
    Type_Id int PRIMARY KEY, Type_Name nvarchar(100), is_Cash bit, Is_Credit bit, Is_Network bit
)
GO
CREATE TABLE Documents (Doc_No int PRIMARY KEY, Doc_Name nvarchar(100), active bit)
GO
CREATE TABLE Departments_inv (Dept_id int PRIMARY KEY, Dept_Name nvarchar(100))
GO
CREATE TABLE Costs_Center (Cost_id int PRIMARY KEY, Cost_Name nvarchar(100))
GO
CREATE TABLE Acc_Costs_Center (Cost_id int, Acc_no int)
GO

-- People and rights
CREATE TABLE Users (id int PRIMARY KEY, emp int, username nvarchar(50), pwd nvarchar(50))
GO
CREATE TABLE User_Lging (User_id int, Username nvarchar(50))
GO
-- Columns 1 to 5 are read by position when the named read is empty.
CREATE TABLE UserSetting (
    id int IDENTITY(1, 1) PRIMARY KEY, FontName nvarchar(50), FontSize float, StyleName nvarchar(50),
    ForeColor int, BackColor int, user_id int, ActiveSett bit
)
GO
CREATE TABLE Forms (
    id int PRIMARY KEY, name nvarchar(100), NameEn nvarchar(100), FormName nvarchar(100),
    IS_New_Visible bit, IS_Edit_Visible bit, IS_Save_Visible bit, IS_Delete_Visible bit,
    IS_Search_Visible bit, IS_Print_Visible bit, IS_Parent bit, Parent_id int, Active bit,
    Frm_Img varbinary(max), Frm_Img_Name nvarchar(100)
)
GO
CREATE TABLE User_Permissions (
    user_id int, Form_id int, IS_New bit, IS_Edit bit, IS_Save bit, IS_Delete bit, IS_Search bit,
    IS_Print bit
)
GO
CREATE TABLE Employees (
    id int PRIMARY KEY, name nvarchar(100), manag int, dep int, state int, job int,
    work_date datetime, Active bit, ISsalesMane bit, isMint_Technician bit, branch_no int,
    Acc_no int, Acc_no_Assignment int, Acc_no_Advances int, Acc_no_Covenant int, FP_ID int,
    Shift_no int, salary_basic decimal(18, 2)
)
GO
CREATE TABLE EmpBranches (emp int, branch int)
GO
CREATE TABLE HR_Emp_Allowance (Emp_no int, Amount decimal(18, 2))
GO
CREATE TABLE HR_Emp_Periods (Emp_id int, Periods_no int)
GO
CREATE TABLE HR_Periods (Periods_no int PRIMARY KEY, Count_Working_Hours decimal(18, 2))
GO
CREATE TABLE salesmen (id int PRIMARY KEY, name nvarchar(100))
GO
CREATE TABLE Customers (
    id int PRIMARY KEY, name nvarchar(100), country int, city int, area int, act int,
    national_id nvarchar(50), tel nvarchar(50), mobile nvarchar(50), fax nvarchar(50),
    email nvarchar(100), notes nvarchar(250), maxdepit float, type int, tax_no nvarchar(50),
    discount_balance float, sub_Acc_no int, Active bit, Acc_no int
)
GO
CREATE TABLE SendingParty (id int PRIMARY KEY, name nvarchar(100), mobile nvarchar(50))
GO

-- Places
CREATE TABLE Branches (
    id int PRIMARY KEY, name nvarchar(100), tel nvarchar(50), mobile nvarchar(50), fax nvarchar(50),
    email nvarchar(100), address nvarchar(250), notes nvarchar(250), IsMain bit, Active bit
)
GO
CREATE TABLE Branches_Addresses (
    Branch_No int, Address nvarchar(100), Server_Name nvarchar(100), User_Name nvarchar(50),
    Password nvarchar(50), DB_Name nvarchar(100)
)
GO
CREATE TABLE POS_Adress (
    Branch_No int, Address nvarchar(100), Server_Name nvarchar(100), User_Name nvarchar(50),
    Password nvarchar(50), DB_Name nvarchar(100)
)
GO
CREATE TABLE Ops_Code (Ops_Id int PRIMARY KEY, Ops_Name nvarchar(100), Ops_Ename nvarchar(100), Branch_no int)
GO
CREATE TABLE Pos_Connction (Branch_no int, Pos_no int, Computer_Name nvarchar(100), MacAddress nvarchar(50))
GO
CREATE TABLE Pos_Sec (Branch_no int, Pos_no int, Emp_no int)
GO
CREATE TABLE Countries (id int PRIMARY KEY, name nvarchar(100))
GO
CREATE TABLE Cities (id int PRIMARY KEY, name nvarchar(100))
GO
CREATE TABLE Areas (id int PRIMARY KEY, name nvarchar(100))
GO
CREATE TABLE Acts (id int PRIMARY KEY, name nvarchar(100))
GO
CREATE TABLE Banks (
    id int PRIMARY KEY, name nvarchar(100), country int, city int, area int, tel nvarchar(50),
    mobile nvarchar(50), notes nvarchar(250), sub_no int
)
GO
CREATE TABLE Bank_User (Bank_no int, User_no int)
GO
CREATE TABLE Fiscal_Year (Fin_no int PRIMARY KEY, Fin_FromDate datetime, Fin_ToDate datetime, Is_Closed bit)
GO

-- Views
-- GaldeRio reads items under these names; Component_Managment keeps them in Currencies.
CREATE VIEW items AS
SELECT id AS item_id, symbol AS item_name, barcode FROM Currencies
GO
CREATE VIEW VW_ALL_Items AS
SELECT id AS item_id, symbol AS item_name, barcode, is_mezan, Is_Serveces, Active FROM Currencies
GO
-- One row per item and unit: the base unit from Currencies, the other units from curr_units.
CREATE VIEW VW_ALL_Items_vw AS
SELECT id AS item_id, symbol AS item_name, barcode, unit AS id_Unit, 1 AS perc, purch_price,
       sale_price, is_mezan, Is_Serveces, Active
FROM Currencies
UNION ALL
SELECT c.id, c.symbol, u.barcode, u.unit, u.perc, u.purch, u.sale, c.is_mezan, c.Is_Serveces,
       c.Active
FROM curr_units u JOIN Currencies c ON c.id = u.curr
WHERE u.unit <> c.unit
GO
-- Stock movements: purchases add, other invoices take away.
CREATE VIEW VW_Movement_Inv AS
SELECT s.currency_from, CASE WHEN i.IS_Buy = 1 THEN s.val ELSE -s.val END AS balanc,
       c.purch_price, c.sale_price, i.safe, i.date
FROM Inv i JOIN Inv_Sub s ON s.proc_id = i.proc_id JOIN Currencies c ON c.id = s.currency_from
GO
-- Sub-accounts: customers, cash boxes (Stocks) and banks.
CREATE VIEW VW_sub_Acounts AS
SELECT sub_Acc_no AS sub_no, name AS sub_name FROM Customers WHERE sub_Acc_no IS NOT NULL
UNION ALL
SELECT sub_no, name FROM Stocks WHERE sub_no IS NOT NULL
UNION ALL
SELECT sub_no, name FROM Banks WHERE sub_no IS NOT NULL
GO

-- Login_User.log reads the user's row and compares the password itself.
CREATE PROCEDURE Login_Users @username varchar(50)
AS
SELECT id, username, pwd, emp FROM Users WHERE username = @username
GO
