-- S05T_ThuChiTien on MariaDB, in place of the ERP's SQL Server database.
-- Tables and stored procedures that the module and its framework parts read and write.
-- Procedure parameters keep the names the code passes without the '@'; inside a procedure a
-- parameter hides a column of the same name, so columns are qualified with their table alias.

-- ---------- Catalogs (S00: danh muc) ----------
CREATE TABLE S00T_DoiTuong (            -- customers and suppliers
  MaDT VARCHAR(20) PRIMARY KEY,
  TenDT VARCHAR(200) NOT NULL,
  TenDT_E VARCHAR(200),
  DiaChi VARCHAR(250),
  DienThoai VARCHAR(50)
);
CREATE TABLE S00T_NhanVien (
  MaNV VARCHAR(20) PRIMARY KEY,
  TenNV VARCHAR(200) NOT NULL,
  TenNV_E VARCHAR(200)
);
CREATE TABLE S00T_LoaiPhieu (           -- voucher types of receipts (Thu) and payments (Chi)
  MaLoai VARCHAR(10) PRIMARY KEY,
  TenLoai VARCHAR(200) NOT NULL,
  TenLoai_E VARCHAR(200),
  ThuChi VARCHAR(3) NOT NULL
);
CREATE TABLE S00T_HinhThucTT (          -- payment methods, kind TM (cash) or NH (bank)
  MaHT VARCHAR(10) PRIMARY KEY,
  TenHT VARCHAR(200) NOT NULL,
  TenHT_E VARCHAR(200),
  Loai VARCHAR(2) NOT NULL
);
CREATE TABLE S00T_ThueSuat (            -- tax rates; the name is the percent
  MaThue VARCHAR(10) PRIMARY KEY,
  PhanTram INT NOT NULL
);
CREATE TABLE S00T_ChiPhi (
  MaPhi VARCHAR(20) PRIMARY KEY,
  TenPhi VARCHAR(200) NOT NULL,
  TenPhi_E VARCHAR(200)
);
CREATE TABLE S00T_BoPhan (
  MaBP VARCHAR(20) PRIMARY KEY,
  TenBP VARCHAR(200) NOT NULL,
  TenBP_E VARCHAR(200)
);
-- Sales (Ban) and purchase (Mua) invoices of the other modules, collected or paid by the vouchers.
CREATE TABLE S00T_HoaDon (
  MaPhieu VARCHAR(20) PRIMARY KEY,
  MaPhieu2 VARCHAR(20) NOT NULL,
  LoaiCT VARCHAR(10) NOT NULL,
  BanMua VARCHAR(3) NOT NULL,
  SoSeri VARCHAR(20),
  SoHoaDon VARCHAR(20),
  NgayHoaDon DATETIME,
  MaKH VARCHAR(20) NOT NULL,
  TienHD DECIMAL(18,2) NOT NULL,
  Huy TINYINT(1) NOT NULL DEFAULT 0
);

-- ---------- System ----------
CREATE TABLE sys_Counter (              -- next voucher number (ID2) and next internal key (ID1) per key
  CounterKey VARCHAR(50) PRIMARY KEY,
  TuDong TINYINT(1) NOT NULL,            -- 0: the voucher number is entered by hand
  Prefix VARCHAR(10) NOT NULL,
  NextNo INT NOT NULL,
  NumLen INT NOT NULL,
  DVCSPrefix VARCHAR(10) NOT NULL,
  DVCSNextNo INT NOT NULL,
  DVCSNumLen INT NOT NULL
);
CREATE TABLE sys_ThamSo (
  Ten VARCHAR(50) PRIMARY KEY,
  GiaTri VARCHAR(100) NOT NULL
);
CREATE TABLE sys_Company (
  ID INT PRIMARY KEY,
  CompanyName VARCHAR(200) NOT NULL,
  CompanyAddress VARCHAR(250),
  Tel VARCHAR(50)
);
CREATE TABLE sys_User (
  UserID VARCHAR(50) PRIMARY KEY,
  MaNV VARCHAR(20)
);
CREATE TABLE sys_QuyenHan (             -- rights: Allow 0 denies the user that control of the form
  UserID VARCHAR(50) NOT NULL,
  FormName VARCHAR(100) NOT NULL,
  ControlName VARCHAR(100) NOT NULL,
  Allow TINYINT(1) NOT NULL,
  PRIMARY KEY (UserID, FormName, ControlName)
);
CREATE TABLE sys_NgonNgu (              -- captions per form, control and language
  FormName VARCHAR(100) NOT NULL,
  ControlName VARCHAR(100) NOT NULL,
  Lang VARCHAR(5) NOT NULL,
  Caption VARCHAR(250) NOT NULL,
  PRIMARY KEY (FormName, ControlName, Lang)
);
CREATE TABLE sys_FormatGrid (           -- grid layouts per grid key and language; width 0 hides
  GridKey VARCHAR(100) NOT NULL,
  Lang VARCHAR(5) NOT NULL,
  ColName VARCHAR(100) NOT NULL,
  Caption VARCHAR(200) NOT NULL,
  Width INT NOT NULL,
  ColOrder INT NOT NULL,
  PRIMARY KEY (GridKey, Lang, ColName)
);

-- ---------- Vouchers ----------
-- Header: one column per data control of the voucher form, named after the control without its prefix.
CREATE TABLE S05T_ThuChiTien (
  ID1 VARCHAR(20) PRIMARY KEY,
  ID2 VARCHAR(20) NOT NULL,
  ThuChi VARCHAR(3) NOT NULL,
  LoaiPhieu VARCHAR(10),
  HinhThuc VARCHAR(10),
  NgayLap DATETIME,
  NgayHT DATETIME,
  MaNV VARCHAR(20),
  KhoaSo TINYINT(1) NOT NULL DEFAULT 0,
  NguoiNop VARCHAR(200),
  LyDo VARCHAR(250),
  MaKH VARCHAR(20),
  DiaChi VARCHAR(250),
  DienThoai VARCHAR(50),
  ThueSuat VARCHAR(10),
  TongTien DECIMAL(18,2),
  TienThue DECIMAL(18,2),
  TongThanhToan DECIMAL(18,2),
  TienPhanBo DECIMAL(18,2),
  Huy TINYINT(1) NOT NULL DEFAULT 0
);
CREATE TABLE S05T_ThuChiTien_TM (       -- fee lines
  ID INT AUTO_INCREMENT PRIMARY KEY,
  MaPhi VARCHAR(20),
  BoPhan VARCHAR(20),
  TongTien DECIMAL(18,2),
  TenPhi VARCHAR(200),
  TenBoPhan VARCHAR(200),
  ID1 VARCHAR(20) NOT NULL,
  ThuChi VARCHAR(3) NOT NULL,
  Huy TINYINT(1) NOT NULL DEFAULT 0
);
CREATE TABLE S05T_ThuChiTien_CN (       -- invoice lines
  ID INT AUTO_INCREMENT PRIMARY KEY,
  MaHD2 VARCHAR(20),
  TienTT DECIMAL(18,2),
  LoaiCT VARCHAR(10),
  SoHoaDon VARCHAR(20),
  NgayHoaDon DATETIME,
  TienHD DECIMAL(18,2),
  TienCL DECIMAL(18,2),
  MaHD VARCHAR(20),
  ID1 VARCHAR(20) NOT NULL,
  ThuChi VARCHAR(3) NOT NULL,
  Huy TINYINT(1) NOT NULL DEFAULT 0
);
CREATE TABLE S05T_ThuChiTien_KH (       -- customer lines
  ID INT AUTO_INCREMENT PRIMARY KEY,
  MaKH VARCHAR(20),
  TongTien DECIMAL(18,2),
  TenKH VARCHAR(200),
  ID1 VARCHAR(20) NOT NULL,
  ThuChi VARCHAR(3) NOT NULL,
  Huy TINYINT(1) NOT NULL DEFAULT 0
);

DELIMITER //

CREATE PROCEDURE Company_Info()
BEGIN
  SELECT c.CompanyName, c.CompanyAddress, c.Tel FROM sys_Company c ORDER BY c.ID LIMIT 1;
END//

CREATE PROCEDURE S00S_GetEmpID_ByUser(IN UserID VARCHAR(50), IN lang VARCHAR(5))
BEGIN
  SELECT u.MaNV FROM sys_User u WHERE u.UserID = UserID AND u.MaNV IS NOT NULL;
END//

-- ---------- One voucher: header and its lines, by ID1 and Thu/Chi ----------
CREATE PROCEDURE S05S_GetDataInfo(IN ID1 VARCHAR(20), IN ThuChi VARCHAR(3))
BEGIN
  SELECT h.* FROM S05T_ThuChiTien h WHERE h.ID1 = ID1 AND h.ThuChi = ThuChi;
END//
CREATE PROCEDURE S05S_GetData_TM(IN ID1 VARCHAR(20), IN ThuChi VARCHAR(3))
BEGIN
  SELECT l.MaPhi, l.BoPhan, l.TongTien, l.TenPhi, l.TenBoPhan, l.ID1, l.ThuChi, l.Huy, l.ID
  FROM S05T_ThuChiTien_TM l WHERE l.ID1 = ID1 AND l.ThuChi = ThuChi ORDER BY l.ID;
END//
CREATE PROCEDURE S05S_GetData_CN(IN ID1 VARCHAR(20), IN ThuChi VARCHAR(3))
BEGIN
  SELECT l.MaHD2, l.TienTT, l.LoaiCT, l.SoHoaDon, l.NgayHoaDon, l.TienHD, l.TienCL, l.MaHD,
         l.ID1, l.ThuChi, l.Huy, l.ID
  FROM S05T_ThuChiTien_CN l WHERE l.ID1 = ID1 AND l.ThuChi = ThuChi ORDER BY l.ID;
END//
CREATE PROCEDURE S05S_GetData_KH(IN ID1 VARCHAR(20), IN ThuChi VARCHAR(3))
BEGIN
  SELECT l.MaKH, l.TongTien, l.TenKH, l.ID1, l.ThuChi, l.Huy, l.ID
  FROM S05T_ThuChiTien_KH l WHERE l.ID1 = ID1 AND l.ThuChi = ThuChi ORDER BY l.ID;
END//

CREATE PROCEDURE S05S_GetDataInfo_ThuTien(IN ID1 VARCHAR(20), IN lang VARCHAR(5)) BEGIN CALL S05S_GetDataInfo(ID1, 'Thu'); END//
CREATE PROCEDURE S05S_GetData_ThuTien_TM(IN ID1 VARCHAR(20), IN lang VARCHAR(5)) BEGIN CALL S05S_GetData_TM(ID1, 'Thu'); END//
CREATE PROCEDURE S05S_GetData_ThuTien_CN(IN ID1 VARCHAR(20), IN lang VARCHAR(5)) BEGIN CALL S05S_GetData_CN(ID1, 'Thu'); END//
CREATE PROCEDURE S05S_GetData_ThuTien_KH(IN ID1 VARCHAR(20), IN lang VARCHAR(5)) BEGIN CALL S05S_GetData_KH(ID1, 'Thu'); END//
CREATE PROCEDURE S05S_GetDataInfo_ChiTien(IN ID1 VARCHAR(20), IN lang VARCHAR(5)) BEGIN CALL S05S_GetDataInfo(ID1, 'Chi'); END//
CREATE PROCEDURE S05S_GetData_ChiTien_TM(IN ID1 VARCHAR(20), IN lang VARCHAR(5)) BEGIN CALL S05S_GetData_TM(ID1, 'Chi'); END//
CREATE PROCEDURE S05S_GetData_ChiTien_CN(IN ID1 VARCHAR(20), IN lang VARCHAR(5)) BEGIN CALL S05S_GetData_CN(ID1, 'Chi'); END//
CREATE PROCEDURE S05S_GetData_ChiTien_KH(IN ID1 VARCHAR(20), IN lang VARCHAR(5)) BEGIN CALL S05S_GetData_KH(ID1, 'Chi'); END//

-- ---------- Invoices still open for a customer: sales for receipts, purchases for payments ----------
-- TienCL is what is still owed after the saved, uncancelled invoice lines of vouchers.
CREATE PROCEDURE S05S_GetData_HoaDonCho(IN MaKH VARCHAR(20), IN BanMua VARCHAR(3), IN ThuChi VARCHAR(3))
BEGIN
  SELECT t.MaPhieu2, t.LoaiCT, t.SoSeri, t.SoHoaDon, t.NgayHoaDon, t.TienHD, t.TienCL, t.MaPhieu
  FROM (SELECT d.MaPhieu, d.MaPhieu2, d.LoaiCT, d.SoSeri, d.SoHoaDon, d.NgayHoaDon, d.TienHD,
               d.TienHD - COALESCE((SELECT SUM(l.TienTT) FROM S05T_ThuChiTien_CN l
                                    WHERE l.MaHD = d.MaPhieu AND l.ThuChi = ThuChi AND l.Huy = 0), 0) AS TienCL
        FROM S00T_HoaDon d
        WHERE d.MaKH = MaKH AND d.BanMua = BanMua AND d.Huy = 0) t
  WHERE t.TienCL > 0
  ORDER BY t.NgayHoaDon, t.MaPhieu;
END//
CREATE PROCEDURE S05S_GetData_HoaDonChoPhieuThu(IN MaKH VARCHAR(20), IN lang VARCHAR(5)) BEGIN CALL S05S_GetData_HoaDonCho(MaKH, 'Ban', 'Thu'); END//
CREATE PROCEDURE S05S_GetData_HoaDonChoPhieuChi(IN MaKH VARCHAR(20), IN lang VARCHAR(5)) BEGIN CALL S05S_GetData_HoaDonCho(MaKH, 'Mua', 'Chi'); END//

-- ---------- Lists of vouchers (bang ke) ----------
-- Filters left empty select everything; cancelled vouchers (Huy=1) are never listed.
-- Loai 0: the grid's columns; Loai 1: the Excel template's columns, in its order.
CREATE PROCEDURE S05S_GetList(IN ThuChi VARCHAR(3), IN TuNgay DATE, IN DenNgay DATE, IN LoaiPhieu VARCHAR(10),
  IN MaPhieu VARCHAR(20), IN HinhThuc VARCHAR(10), IN MaNV VARCHAR(20), IN MaKH VARCHAR(20),
  IN LoaiHT VARCHAR(2), IN lang VARCHAR(5), IN Loai INT)
BEGIN
  CREATE TEMPORARY TABLE tmpList AS
  SELECT h.ID1, h.ID2, h.ThuChi, ht.Loai AS LoaiHT, h.NgayHT,
         CASE WHEN lang = 'e' AND COALESCE(lp.TenLoai_E, '') <> '' THEN lp.TenLoai_E ELSE lp.TenLoai END AS TenLoaiPhieu,
         CASE WHEN lang = 'e' AND COALESCE(ht.TenHT_E, '') <> '' THEN ht.TenHT_E ELSE ht.TenHT END AS TenHinhThuc,
         h.MaKH,
         CASE WHEN lang = 'e' AND COALESCE(dt.TenDT_E, '') <> '' THEN dt.TenDT_E ELSE dt.TenDT END AS TenKH,
         h.LyDo, h.MaNV, h.TongTien, h.TienThue, h.TongThanhToan
  FROM S05T_ThuChiTien h
  LEFT JOIN S00T_LoaiPhieu lp ON lp.MaLoai = h.LoaiPhieu
  LEFT JOIN S00T_HinhThucTT ht ON ht.MaHT = h.HinhThuc
  LEFT JOIN S00T_DoiTuong dt ON dt.MaDT = h.MaKH
  WHERE h.Huy = 0
    AND (ThuChi = '' OR h.ThuChi = ThuChi)
    AND DATE(h.NgayHT) BETWEEN TuNgay AND DenNgay
    AND (COALESCE(LoaiPhieu, '') = '' OR h.LoaiPhieu = LoaiPhieu)
    AND (COALESCE(MaPhieu, '') = '' OR h.ID2 LIKE CONCAT('%', MaPhieu, '%'))
    AND (COALESCE(HinhThuc, '') = '' OR h.HinhThuc = HinhThuc)
    AND (COALESCE(MaNV, '') = '' OR h.MaNV = MaNV)
    AND (COALESCE(MaKH, '') = '' OR h.MaKH = MaKH)
    AND (COALESCE(LoaiHT, '') = '' OR ht.Loai = LoaiHT);
  IF Loai = 1 THEN
    SELECT t.ID2, t.NgayHT, t.TenLoaiPhieu, t.TenHinhThuc, t.MaKH, t.TenKH, t.LyDo, t.TongTien, t.TienThue, t.TongThanhToan
    FROM tmpList t ORDER BY t.NgayHT, t.ID2;
  ELSE
    SELECT t.* FROM tmpList t ORDER BY t.NgayHT, t.ID2;
  END IF;
  DROP TEMPORARY TABLE tmpList;
END//
CREATE PROCEDURE S05S_GetList_PhieuThuTien(IN TuNgay DATE, IN DenNgay DATE, IN LoaiPhieu VARCHAR(10), IN MaPhieu VARCHAR(20),
  IN HinhThuc VARCHAR(10), IN MaNV VARCHAR(20), IN MaKH VARCHAR(20), IN LoaiHT VARCHAR(2), IN lang VARCHAR(5), IN Loai INT)
BEGIN
  CALL S05S_GetList('Thu', TuNgay, DenNgay, LoaiPhieu, MaPhieu, HinhThuc, MaNV, MaKH, LoaiHT, lang, Loai);
END//
CREATE PROCEDURE S05S_GetList_PhieuChiTien(IN TuNgay DATE, IN DenNgay DATE, IN LoaiPhieu VARCHAR(10), IN MaPhieu VARCHAR(20),
  IN HinhThuc VARCHAR(10), IN MaNV VARCHAR(20), IN MaKH VARCHAR(20), IN LoaiHT VARCHAR(2), IN lang VARCHAR(5), IN Loai INT)
BEGIN
  CALL S05S_GetList('Chi', TuNgay, DenNgay, LoaiPhieu, MaPhieu, HinhThuc, MaNV, MaKH, LoaiHT, lang, Loai);
END//
-- All cash documents, receipts and payments together.
CREATE PROCEDURE S05S_GetList_CTTien(IN TuNgay DATE, IN DenNgay DATE, IN LoaiPhieu VARCHAR(10), IN MaPhieu VARCHAR(20),
  IN HinhThuc VARCHAR(10), IN MaNV VARCHAR(20), IN MaKH VARCHAR(20), IN lang VARCHAR(5), IN Loai INT)
BEGIN
  CALL S05S_GetList('', TuNgay, DenNgay, LoaiPhieu, MaPhieu, HinhThuc, MaNV, MaKH, '', lang, Loai);
END//

DELIMITER ;
