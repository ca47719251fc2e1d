-- The tables that the reports read, for SQL Server (and the stand-in's PostgreSQL).
-- The company row that the templates' CUSTOMER rows read.
create table Sys_ThongTinKhachHang (TenCongTy national character varying(200), DiaChi national character varying(200), MaSoThue varchar(20));
-- The ledger: each entry as two rows, NoCo 1 on the debit account and -1 on the credit one;
-- Thang 0 marks the opening balances of the year.
create table BC_TongHop (NgayNhap date, Thang int, TKID varchar(20), TKDoiUngID varchar(20), PhatSinh float, NoCo int);
