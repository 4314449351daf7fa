-- Seed rows: a few of each catalog, open invoices, counters, formats, the company, two users
-- (admin with every right, ketoan denied some buttons), captions, grid layouts and a few vouchers
-- dated on the first day of the current month.

INSERT INTO S00T_DoiTuong VALUES
 ('KH01', 'Công ty TNHH Minh Anh', 'Minh Anh Co., Ltd', '45 Lê Lợi, Quận 1, TP. Hồ Chí Minh', '028 3829 1111'),
 ('KH02', 'Công ty CP Hoàng Long', 'Hoang Long JSC', '12 Trần Phú, Hà Đông, Hà Nội', '024 3355 2222'),
 ('KH03', 'Nguyễn Văn Bình', NULL, '8 Hùng Vương, TP. Huế', '0905 123 456'),
 ('NCC01', 'Công ty TNHH Thép Việt', 'Viet Steel Co., Ltd', 'KCN Sóng Thần, Bình Dương', '0274 3737 333'),
 ('NCC02', 'Công ty Giấy Sài Gòn', 'Saigon Paper Co.', '99 Kinh Dương Vương, Quận 6, TP. Hồ Chí Minh', '028 3875 4444');
INSERT INTO S00T_NhanVien VALUES
 ('NV01', 'Trần Thị Lan', 'Tran Thi Lan'),
 ('NV02', 'Lê Văn Hùng', 'Le Van Hung'),
 ('NV03', 'Phạm Minh Tuấn', 'Pham Minh Tuan');
INSERT INTO S00T_LoaiPhieu VALUES
 ('TCN', 'Thu công nợ', 'Debt collection', 'Thu'),
 ('TKH', 'Thu tiền khách hàng', 'Customer receipt', 'Thu'),
 ('TTK', 'Thu khác', 'Other receipt', 'Thu'),
 ('CCN', 'Chi trả công nợ', 'Debt payment', 'Chi'),
 ('CKH', 'Chi cho khách hàng', 'Customer payment', 'Chi'),
 ('CTK', 'Chi phí khác', 'Other expense', 'Chi');
INSERT INTO S00T_HinhThucTT VALUES
 ('TM', 'Tiền mặt', 'Cash', 'TM'),
 ('CK', 'Chuyển khoản', 'Bank transfer', 'NH'),
 ('UNC', 'Ủy nhiệm chi', 'Payment order', 'NH');
INSERT INTO S00T_ThueSuat VALUES ('T00', 0), ('T05', 5), ('T10', 10);
INSERT INTO S00T_ChiPhi VALUES
 ('CP01', 'Phí vận chuyển', 'Freight'),
 ('CP02', 'Phí dịch vụ', 'Service fee'),
 ('CP03', 'Tiền điện nước', 'Utilities');
INSERT INTO S00T_BoPhan VALUES
 ('BP01', 'Phòng kế toán', 'Accounting'),
 ('BP02', 'Phòng kinh doanh', 'Sales'),
 ('BP03', 'Kho hàng', 'Warehouse');
INSERT INTO S00T_HoaDon VALUES
 ('HDB001', 'HD0001', 'HDBH', 'Ban', 'AA/26E', '0000101', '2026-10-05', 'KH01', 5000000, 0),
 ('HDB002', 'HD0002', 'HDBH', 'Ban', 'AA/26E', '0000102', '2026-10-20', 'KH01', 3000000, 0),
 ('HDB003', 'HD0003', 'HDBH', 'Ban', 'AA/26E', '0000103', '2026-11-02', 'KH02', 1500000, 0),
 ('HDM001', 'MH0001', 'HDMH', 'Mua', 'TV/26T', '0004501', '2026-10-08', 'NCC01', 8000000, 0),
 ('HDM002', 'MH0002', 'HDMH', 'Mua', 'TV/26T', '0004502', '2026-11-11', 'NCC01', 2000000, 0),
 ('HDM003', 'MH0003', 'HDMH', 'Mua', 'SG/26T', '0000777', '2026-11-15', 'NCC02', 4500000, 0);

INSERT INTO sys_Counter VALUES
 ('PhieuThuTien', 1, 'PT', 4, 4, 'TT', 4, 6),
 ('PhieuThuNganHang', 1, 'BC', 2, 4, 'TN', 2, 6),
 ('PhieuChiTien', 1, 'PC', 2, 4, 'CT', 2, 6),
 ('PhieuChiNganHang', 0, 'BN', 2, 4, 'CN', 2, 6);
INSERT INTO sys_ThamSo VALUES ('FormatDate', 'dd/MM/yyyy'), ('FormatNumReport', '#,##0'), ('FormatNumExcel', '#,##0');
INSERT INTO sys_Company VALUES (1, 'Công ty TNHH Thương mại An Phát', '123 Nguyễn Trãi, Quận 1, TP. Hồ Chí Minh', '028 3822 1234');
INSERT INTO sys_User VALUES ('admin', 'NV01'), ('ketoan', 'NV02');
INSERT INTO sys_QuyenHan VALUES
 ('ketoan', 'S05F_PhieuThuTien', 'btnF5', 0),
 ('ketoan', 'S05F_PhieuChiTien', 'btnF5', 0),
 ('ketoan', 'S05F_BK_PhieuThuTien', 'btnF8', 0),
 ('ketoan', 'S05F_BK_PhieuChiTien', 'btnF8', 0);
INSERT INTO sys_NgonNgu VALUES
 ('S05F_PhieuThuTien', 'S05F_PhieuThuTien', 'v', 'PHIẾU THU TIỀN'),
 ('S05F_PhieuThuTien', 'S05F_PhieuThuTien', 'e', 'RECEIPT'),
 ('S05F_PhieuChiTien', 'S05F_PhieuChiTien', 'v', 'PHIẾU CHI TIỀN'),
 ('S05F_PhieuChiTien', 'S05F_PhieuChiTien', 'e', 'PAYMENT'),
 ('S05F_BK_PhieuThuTien', 'S05F_BK_PhieuThuTien', 'v', 'BẢNG KÊ PHIẾU THU TIỀN'),
 ('S05F_BK_PhieuThuTien', 'S05F_BK_PhieuThuTien', 'e', 'RECEIPT LIST'),
 ('S05F_BK_PhieuChiTien', 'S05F_BK_PhieuChiTien', 'v', 'BẢNG KÊ PHIẾU CHI TIỀN'),
 ('S05F_BK_PhieuChiTien', 'S05F_BK_PhieuChiTien', 'e', 'PAYMENT LIST'),
 ('S05F_BK_CTTien', 'S05F_BK_CTTien', 'v', 'BẢNG KÊ CHỨNG TỪ TIỀN'),
 ('S05F_BK_CTTien', 'S05F_BK_CTTien', 'e', 'CASH DOCUMENT LIST'),
 ('S05F_PhieuThuTien', 'btnF2', 'e', 'Edit'),
 ('S05F_PhieuThuTien', 'btnF3', 'e', 'New'),
 ('S05F_PhieuThuTien', 'btnF4', 'e', 'Save'),
 ('S05F_PhieuThuTien', 'btnF5', 'e', 'Delete'),
 ('S05F_PhieuThuTien', 'btnF9', 'e', 'Print'),
 ('S05F_PhieuThuTien', 'cboLoaiPhieu', 'e', 'Voucher type'),
 ('S05F_PhieuThuTien', 'txtID2', 'e', 'Voucher no.'),
 ('S05F_PhieuThuTien', 'cboMaKH', 'e', 'Customer'),
 ('S05F_PhieuChiTien', 'btnF2', 'e', 'Edit'),
 ('S05F_PhieuChiTien', 'btnF3', 'e', 'New'),
 ('S05F_PhieuChiTien', 'btnF4', 'e', 'Save'),
 ('S05F_PhieuChiTien', 'btnF5', 'e', 'Delete'),
 ('S05F_PhieuChiTien', 'btnF9', 'e', 'Print'),
 ('S05F_PhieuChiTien', 'cboLoaiPhieu', 'e', 'Voucher type'),
 ('S05F_PhieuChiTien', 'txtID2', 'e', 'Voucher no.'),
 ('S05F_PhieuChiTien', 'cboMaKH', 'e', 'Supplier');

-- English captions of the other controls: rows shared by the three lists (BK), the three filter
-- dialogs (DKL) and both vouchers (P), then those of one screen.
CREATE TEMPORARY TABLE tmpCaption (Screen VARCHAR(5), ControlName VARCHAR(100), Caption VARCHAR(250));
INSERT INTO tmpCaption VALUES
 ('BK', 'Label2', 'Double-click a row or press F2 to edit the voucher'), ('BK', 'btnF2', 'Edit'), ('BK', 'btnF3', 'New'),
 ('BK', 'btnF6', 'Find'), ('BK', 'btnF9', 'Print'), ('BK', 'txtID2', 'Voucher no.'), ('BK', 'btnESC', 'Exit'),
 ('DKL', 'btnNhan', 'OK'), ('DKL', 'btnBoQua', 'Cancel'), ('DKL', 'dtpTuNgay', 'From date'), ('DKL', 'dtpDenNgay', 'To date'),
 ('DKL', 'txtID2', 'Voucher no.'), ('DKL', 'cboLoaiPhieu', 'Voucher type'), ('DKL', 'cboHinhThuc', 'Method'),
 ('DKL', 'cboMaNV', 'Prepared by'),
 ('P', 'cboHinhThuc', 'Method'), ('P', 'dtpNgayHT', 'Posted'), ('P', 'dtpNgayLap', 'Date'), ('P', 'cboMaNV', 'Prepared by'),
 ('P', 'chkKhoaSo', 'Lock voucher'), ('P', 'txtNguoiNop', 'Paid by'), ('P', 'txtLyDo', 'Reason'), ('P', 'txtDiaChi', 'Address'),
 ('P', 'txtDienThoai', 'Phone'), ('P', 'cboThueSuat', 'Tax rate'), ('P', 'txtTongTien', 'Amount'), ('P', 'txtTienThue', 'Tax'),
 ('P', 'txtTongThanhToan', 'Total'), ('P', 'LinkLabel1', 'Refresh data'), ('P', 'btnChonTatCaHoaDon', 'Get all invoices'),
 ('P', 'txtTienPhanBo', 'To allocate'), ('P', 'btnPhanBoTien', 'Allocate'), ('P', 'btnESC', 'Exit');
INSERT INTO sys_NgonNgu SELECT f.FormName, c.ControlName, 'e', c.Caption FROM tmpCaption c JOIN (
 SELECT 'S05F_BK_PhieuThuTien' FormName, 'BK' Screen UNION ALL SELECT 'S05F_BK_PhieuChiTien', 'BK'
 UNION ALL SELECT 'S05F_BK_CTTien', 'BK' UNION ALL SELECT 'S05F_DKL_PhieuThuTien', 'DKL'
 UNION ALL SELECT 'S05F_DKL_PhieuChiTien', 'DKL' UNION ALL SELECT 'S05F_DKL_CTTien', 'DKL'
 UNION ALL SELECT 'S05F_PhieuThuTien', 'P' UNION ALL SELECT 'S05F_PhieuChiTien', 'P') f ON f.Screen = c.Screen;
DROP TEMPORARY TABLE tmpCaption;
INSERT INTO sys_NgonNgu VALUES
 ('S05F_DKL_PhieuThuTien', 'S05F_DKL_PhieuThuTien', 'e', 'RECEIPT FILTER'),
 ('S05F_DKL_PhieuThuTien', 'cboMaKH', 'e', 'Customer'),
 ('S05F_DKL_PhieuChiTien', 'S05F_DKL_PhieuChiTien', 'e', 'PAYMENT FILTER'),
 ('S05F_DKL_PhieuChiTien', 'cboMaKH', 'e', 'Supplier'),
 ('S05F_DKL_CTTien', 'S05F_DKL_CTTien', 'e', 'CASH DOCUMENT FILTER'),
 ('S05F_DKL_CTTien', 'cboMaKH', 'e', 'Customer');

-- Grid layouts: the line grids of both vouchers and the three lists, in Vietnamese and English.
CREATE TEMPORARY TABLE tmpGrid (Grid VARCHAR(10), ColName VARCHAR(100), CapV VARCHAR(200), CapE VARCHAR(200), Width INT, ColOrder INT);
INSERT INTO tmpGrid VALUES
 ('gTM', 'MaPhi', 'Mã phí', 'Fee', 90, 1), ('gTM', 'BoPhan', 'Bộ phận', 'Dept.', 90, 2),
 ('gTM', 'TongTien', 'Số tiền', 'Amount', 130, 3), ('gTM', 'TenPhi', 'Tên phí', 'Fee name', 220, 4),
 ('gTM', 'TenBoPhan', 'Tên bộ phận', 'Dept. name', 180, 5), ('gTM', 'ID1', 'ID1', 'ID1', 0, 6),
 ('gTM', 'ThuChi', 'Thu/Chi', 'In/Out', 0, 7), ('gTM', 'Huy', 'Huỷ', 'Cancelled', 0, 8), ('gTM', 'ID', 'ID', 'ID', 0, 9),
 ('gCN', 'MaHD2', 'Mã hoá đơn', 'Invoice', 100, 1), ('gCN', 'TienTT', 'Tiền thanh toán', 'Paid', 120, 2),
 ('gCN', 'LoaiCT', 'Loại CT', 'Type', 70, 3), ('gCN', 'SoHoaDon', 'Số hoá đơn', 'Invoice no.', 90, 4),
 ('gCN', 'NgayHoaDon', 'Ngày hoá đơn', 'Invoice date', 100, 5), ('gCN', 'TienHD', 'Tiền hoá đơn', 'Invoice amount', 110, 6),
 ('gCN', 'TienCL', 'Còn nợ', 'Owed', 110, 7), ('gCN', 'MaHD', 'MaHD', 'MaHD', 0, 8), ('gCN', 'ID1', 'ID1', 'ID1', 0, 9),
 ('gCN', 'ThuChi', 'Thu/Chi', 'In/Out', 0, 10), ('gCN', 'Huy', 'Huỷ', 'Cancelled', 0, 11), ('gCN', 'ID', 'ID', 'ID', 0, 12),
 ('gKH', 'MaKH', 'Mã khách', 'Customer', 100, 1), ('gKH', 'TongTien', 'Số tiền', 'Amount', 130, 2),
 ('gKH', 'TenKH', 'Tên khách hàng', 'Customer name', 300, 3), ('gKH', 'ID1', 'ID1', 'ID1', 0, 4),
 ('gKH', 'ThuChi', 'Thu/Chi', 'In/Out', 0, 5), ('gKH', 'Huy', 'Huỷ', 'Cancelled', 0, 6), ('gKH', 'ID', 'ID', 'ID', 0, 7),
 ('g', 'ID1', 'ID1', 'ID1', 0, 1), ('g', 'ID2', 'Số phiếu', 'Voucher no.', 100, 2), ('g', 'ThuChi', 'Thu/Chi', 'In/Out', 0, 3),
 ('g', 'LoaiHT', 'TM/NH', 'Cash/Bank', 0, 4), ('g', 'NgayHT', 'Ngày HT', 'Posting date', 90, 5),
 ('g', 'TenLoaiPhieu', 'Loại phiếu', 'Voucher type', 130, 6), ('g', 'TenHinhThuc', 'Hình thức', 'Method', 100, 7),
 ('g', 'MaKH', 'Mã KH', 'Code', 70, 8), ('g', 'TenKH', 'Tên khách hàng', 'Name', 180, 9), ('g', 'LyDo', 'Lý do', 'Reason', 150, 10),
 ('g', 'MaNV', 'Mã NV', 'Employee', 0, 11), ('g', 'TongTien', 'Tổng tiền', 'Amount', 100, 12),
 ('g', 'TienThue', 'Tiền thuế', 'Tax', 80, 13), ('g', 'TongThanhToan', 'Tổng thanh toán', 'Total', 110, 14);
CREATE TEMPORARY TABLE tmpKey (GridKey VARCHAR(100), Grid VARCHAR(10));
INSERT INTO tmpKey VALUES
 ('S05F_PhieuThuTien.gTM', 'gTM'), ('S05F_PhieuThuTien.gCN', 'gCN'), ('S05F_PhieuThuTien.gKH', 'gKH'),
 ('S05F_PhieuChiTien.gTM', 'gTM'), ('S05F_PhieuChiTien.gCN', 'gCN'), ('S05F_PhieuChiTien.gKH', 'gKH'),
 ('S05F_BK_PhieuThuTien.g', 'g'), ('S05F_BK_PhieuChiTien.g', 'g'), ('S05F_BK_CTTien.g', 'g');
INSERT INTO sys_FormatGrid SELECT k.GridKey, 'v', t.ColName, t.CapV, t.Width, t.ColOrder FROM tmpKey k JOIN tmpGrid t ON t.Grid = k.Grid;
INSERT INTO sys_FormatGrid SELECT k.GridKey, 'e', t.ColName, t.CapE, t.Width, t.ColOrder FROM tmpKey k JOIN tmpGrid t ON t.Grid = k.Grid;
-- The list of all cash documents shows whether a row is a receipt or a payment, cash or bank.
UPDATE sys_FormatGrid SET Width = 50 WHERE GridKey = 'S05F_BK_CTTien.g' AND ColName IN ('ThuChi', 'LoaiHT');
DROP TEMPORARY TABLE tmpGrid;
DROP TEMPORARY TABLE tmpKey;

-- Vouchers: a receipt on an invoice, a receipt with a taxed fee line, a bank receipt from a customer,
-- a cash payment of a fee, a bank payment on an invoice, and a cancelled receipt that no list shows.
SET @d = DATE_FORMAT(CURDATE(), '%Y-%m-01');
INSERT INTO S05T_ThuChiTien (ID1, ID2, ThuChi, LoaiPhieu, HinhThuc, NgayLap, NgayHT, MaNV, NguoiNop, LyDo, MaKH, DiaChi, DienThoai,
  ThueSuat, TongTien, TienThue, TongThanhToan, TienPhanBo, Huy) VALUES
 ('TT000001', 'PT0001', 'Thu', 'TCN', 'TM', @d, @d, 'NV01', 'Nguyễn Thị Hoa', 'Thu tiền hoá đơn HD0001', 'KH01',
  '45 Lê Lợi, Quận 1, TP. Hồ Chí Minh', '028 3829 1111', 'T00', 2000000, 0, 2000000, 0, 0),
 ('TT000002', 'PT0002', 'Thu', 'TTK', 'TM', @d, @d, 'NV01', 'Vũ Đức Thắng', 'Thu phí vận chuyển', 'KH02',
  '12 Trần Phú, Hà Đông, Hà Nội', '024 3355 2222', 'T10', 1000000, 100000, 1100000, 0, 0),
 ('TN000001', 'BC0001', 'Thu', 'TKH', 'CK', @d, @d, 'NV02', 'Nguyễn Văn Bình', 'Khách hàng chuyển khoản', 'KH03',
  '8 Hùng Vương, TP. Huế', '0905 123 456', 'T00', 500000, 0, 500000, 0, 0),
 ('CT000001', 'PC0001', 'Chi', 'CTK', 'TM', @d, @d, 'NV01', 'Đỗ Văn Nam', 'Chi tiền điện nước', 'NCC02',
  '99 Kinh Dương Vương, Quận 6, TP. Hồ Chí Minh', '028 3875 4444', 'T00', 300000, 0, 300000, 0, 0),
 ('CN000001', 'BN0001', 'Chi', 'CCN', 'CK', @d, @d, 'NV02', 'Công ty TNHH Thép Việt', 'Trả tiền hoá đơn MH0001', 'NCC01',
  'KCN Sóng Thần, Bình Dương', '0274 3737 333', 'T00', 3000000, 0, 3000000, 0, 0),
 ('TT000003', 'PT0003', 'Thu', 'TTK', 'TM', @d, @d, 'NV01', 'Vũ Đức Thắng', 'Phiếu đã huỷ', 'KH02',
  '12 Trần Phú, Hà Đông, Hà Nội', '024 3355 2222', 'T00', 700000, 0, 700000, 0, 1);
INSERT INTO S05T_ThuChiTien_CN (MaHD2, TienTT, LoaiCT, SoHoaDon, NgayHoaDon, TienHD, TienCL, MaHD, ID1, ThuChi, Huy) VALUES
 ('HD0001', 2000000, 'HDBH', '0000101', '2026-10-05', 5000000, 5000000, 'HDB001', 'TT000001', 'Thu', 0),
 ('MH0001', 3000000, 'HDMH', '0004501', '2026-10-08', 8000000, 8000000, 'HDM001', 'CN000001', 'Chi', 0);
INSERT INTO S05T_ThuChiTien_TM (MaPhi, BoPhan, TongTien, TenPhi, TenBoPhan, ID1, ThuChi, Huy) VALUES
 ('CP01', 'BP02', 1000000, 'Phí vận chuyển', 'Phòng kinh doanh', 'TT000002', 'Thu', 0),
 ('CP03', 'BP01', 300000, 'Tiền điện nước', 'Phòng kế toán', 'CT000001', 'Chi', 0),
 ('CP02', 'BP01', 700000, 'Phí dịch vụ', 'Phòng kế toán', 'TT000003', 'Thu', 1);
INSERT INTO S05T_ThuChiTien_KH (MaKH, TongTien, TenKH, ID1, ThuChi, Huy) VALUES
 ('KH03', 500000, 'Nguyễn Văn Bình', 'TN000001', 'Thu', 0);
