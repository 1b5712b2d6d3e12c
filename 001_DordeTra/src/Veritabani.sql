-- DordeTra's database: the tables and columns that frm_tbSiparis and frm_tbTalep read and
-- write. The local database and the central server share it. Each statement ends with ';'.

CREATE TABLE tbFirma (nFirmaID INT IDENTITY(1,1) PRIMARY KEY, sKodu NVARCHAR(20), sAciklama NVARCHAR(60), sFiyatTipi NVARCHAR(10), nOzelIskontosu FLOAT, bListelendimi BIT, sAdres1 NVARCHAR(60), sAdres2 NVARCHAR(60), sVergiDairesi NVARCHAR(30), sVergiNo NVARCHAR(20));
CREATE TABLE tbFirmaHareketi (nHareketID INT, nFirmaID INT, dteIslemTarihi DATETIME, dteValorTarihi DATETIME, sCariIslem NVARCHAR(10), sAciklama NVARCHAR(60), lBorcTutar FLOAT, lAlacakTutar FLOAT, sEvrakNo NVARCHAR(20), lVadeFarki FLOAT, sHangiUygulama NVARCHAR(10), sHareketTipi NVARCHAR(10), sKullaniciAdi NVARCHAR(50), dteKayitTarihi DATETIME, sDovizCinsi1 NVARCHAR(10), lDovizMiktari1 FLOAT, lDovizKuru1 FLOAT, sDovizCinsi2 NVARCHAR(10), lDovizMiktari2 FLOAT, lDovizKuru2 FLOAT, sSonKullaniciAdi NVARCHAR(50), dteSonUpdateTarihi DATETIME);
CREATE TABLE tbFirmaSinifi (nFirmaID INT, sSinifKodu1 NVARCHAR(20), sSinifKodu2 NVARCHAR(20), sSinifKodu3 NVARCHAR(20), sSinifKodu4 NVARCHAR(20), sSinifKodu5 NVARCHAR(20));
CREATE TABLE tbMusteri (nMusteriID INT IDENTITY(1,1) PRIMARY KEY, lKodu NVARCHAR(20), sAdi NVARCHAR(30), sSoyadi NVARCHAR(30));
CREATE TABLE tbMuhasebeFisi (dteFisTarihi DATETIME, sMuhFisTipi INT, lFisno INT, lBorcTutar FLOAT, lAlacakTutar FLOAT);

CREATE TABLE tbStok (nStokID INT IDENTITY(1,1) PRIMARY KEY, sKodu NVARCHAR(30), sAciklama NVARCHAR(60), sModel NVARCHAR(30), sRenk NVARCHAR(10), sRenkAdi NVARCHAR(30), sBeden NVARCHAR(10), sBarkod NVARCHAR(30), sBirimCinsi1 NVARCHAR(10), sBirimCinsi2 NVARCHAR(10), nBirimCarpan FLOAT, nKdvOrani FLOAT, nIskontoYuzdesi FLOAT, sDovizCinsi NVARCHAR(10), sSinif5 NVARCHAR(10));
CREATE TABLE tbStokBarkodu (nStokID INT, sBarkod NVARCHAR(30), nKisim INT, nFirmaID INT, sKarsiStokKodu NVARCHAR(30), sKarsiStokAciklama NVARCHAR(60));
CREATE TABLE tbStokFiyati (nStokID INT, sFiyatTipi NVARCHAR(10), lFiyat FLOAT);
CREATE TABLE tbFiyatTipi (sFiyatTipi NVARCHAR(10), sAciklama NVARCHAR(30));
CREATE TABLE tbDepo (sDepo NVARCHAR(10), sAciklama NVARCHAR(30));
CREATE TABLE tbDovizKuru (sDovizCinsi NVARCHAR(10), dteKurTarihi DATETIME, lKur FLOAT);
CREATE TABLE tbRenk (sRenk NVARCHAR(10), sRenkAdi NVARCHAR(30), lRenkNo INT);
CREATE TABLE tbStokSinifi (nStokID INT, sSinifKodu1 NVARCHAR(20), sSinifKodu2 NVARCHAR(20), sSinifKodu3 NVARCHAR(20), sSinifKodu4 NVARCHAR(20), sSinifKodu5 NVARCHAR(20), sSinifKodu6 NVARCHAR(20), sSinifKodu7 NVARCHAR(20), sSinifKodu8 NVARCHAR(20), sSinifKodu9 NVARCHAR(20), sSinifKodu10 NVARCHAR(20), sSinifKodu11 NVARCHAR(20), sSinifKodu12 NVARCHAR(20), sSinifKodu13 NVARCHAR(20), sSinifKodu14 NVARCHAR(20), sSinifKodu15 NVARCHAR(20));
CREATE TABLE tbSSinif1 (sSinifKodu NVARCHAR(20), sAciklama NVARCHAR(60));
CREATE TABLE tbSSinif2 (sSinifKodu NVARCHAR(20), sAciklama NVARCHAR(60));
CREATE TABLE tbSSinif3 (sSinifKodu NVARCHAR(20), sAciklama NVARCHAR(60));
CREATE TABLE tbSSinif4 (sSinifKodu NVARCHAR(20), sAciklama NVARCHAR(60));
CREATE TABLE tbSSinif5 (sSinifKodu NVARCHAR(20), sAciklama NVARCHAR(60));

CREATE TABLE tbStokFisiMaster (nStokFisiID INT, sFisTipi NVARCHAR(10), dteFisTarihi DATETIME);
CREATE TABLE tbStokFisiAciklamasi (nStokFisiID INT);
CREATE TABLE tbStokFisiDetayi (nIslemID INT IDENTITY(1,1) PRIMARY KEY, nStokFisiID INT, sFisTipi NVARCHAR(10), dteFisTarihi DATETIME, lFisNo INT, nMusteriID INT, nFirmaID INT, nStokID INT, sDepo NVARCHAR(10), lGirisMiktar1 FLOAT, lCikisMiktar1 FLOAT, lGirisMiktar2 FLOAT, lCikisMiktar2 FLOAT, lBrutFiyat FLOAT, lBrutTutar FLOAT, sSaticiRumuzu NVARCHAR(20), sKasiyerRumuzu NVARCHAR(20));
CREATE TABLE tbStokFisiOdemePlani (nStokFisiID INT, dteVadeTarihi DATETIME, lTutari FLOAT, sCariIslem NVARCHAR(10), nCariHareketID INT);

CREATE TABLE tbSiparis (nSiparisID INT, nSiparisTipi INT, lSiparisNo INT, nFirmaID INT, sDepo NVARCHAR(10), nStokID INT, dteSiparisTarihi DATETIME, dteTeslimTarihi DATETIME, sSiparisIslem NVARCHAR(10), nReceteNo INT, sSiparisiAlan NVARCHAR(60), sSiparisiVeren NVARCHAR(60), sFiyatTipi NVARCHAR(10), lMiktari FLOAT, sAmbalaj NVARCHAR(10), sBirimCinsi NVARCHAR(10), lBirimMiktar FLOAT, lFiyati FLOAT, lTutari FLOAT, sAsortiTipi NVARCHAR(10), sAsortiMiktari FLOAT, nKdvOrani FLOAT, nIskontoYuzdesi FLOAT, lIskontosuzTutari FLOAT, sSaticiRumuzu NVARCHAR(20), sKullaniciAdi NVARCHAR(50), dteKayitTarihi DATETIME, bKapandimi INT, lReserveMiktari FLOAT, nPartiID INT, sHangiUygulama NVARCHAR(10), nValorGun INT, sDovizCinsi NVARCHAR(10), lDovizFiyati FLOAT, lDovizKuru FLOAT, sSatirAciklama NVARCHAR(60));
CREATE TABLE tbSiparisAciklamasi (nSiparisTipi INT, lSiparisNo INT, nFirmaID INT, sAciklama1 NVARCHAR(60), sAciklama2 NVARCHAR(60), sAciklama3 NVARCHAR(60), sAciklama4 NVARCHAR(60), sAciklama5 NVARCHAR(60));
CREATE TABLE tbProtokol (sFirmaKodu NVARCHAR(20), sKodu NVARCHAR(30), sFiyatTipi NVARCHAR(10), lFiyat FLOAT, nKdvOrani FLOAT, nIskontoYuzdesi1 FLOAT, nIskontoYuzdesi2 FLOAT, nIskontoYuzdesi3 FLOAT, nIskontoYuzdesi4 FLOAT);

CREATE TABLE ASTOKETIKETTALEPBASLIK (IND INT IDENTITY(1,1) PRIMARY KEY, TARIH DATETIME, BELGENO NVARCHAR(20), ACIKLAMA NVARCHAR(60), KOD1 NVARCHAR(50), KOD2 NVARCHAR(50), KOD3 NVARCHAR(50), KOD4 NVARCHAR(50), KOD5 NVARCHAR(50), SONUC NVARCHAR(30), DEPO NVARCHAR(10), TDEPO NVARCHAR(10), AKTIF INT, TRANSFER INT, HESAPNO INT, HESAPADI NVARCHAR(60), FISTIPI NVARCHAR(10));
CREATE TABLE ASTOKETIKETTALEPDETAY (IND INT IDENTITY(1,1) PRIMARY KEY, EVRAKNO INT, STOKNO INT, STOKKODU NVARCHAR(30), MALINCINSI NVARCHAR(60), BARCODE NVARCHAR(30), RENK NVARCHAR(30), BEDEN NVARCHAR(10), MODEL NVARCHAR(30), ETIKET INT, ACIKLAMA NVARCHAR(60), DEPO NVARCHAR(10), MIKTAR FLOAT, sFiyatTipi NVARCHAR(10), FIYAT1 FLOAT, FIYAT2 FLOAT, FIYAT3 FLOAT);
CREATE TABLE ASTOKPAKETBASLIK (IND INT IDENTITY(1,1) PRIMARY KEY, TARIH DATETIME, FISTARIHI DATETIME, FIRMAKODU NVARCHAR(20), FISNO NVARCHAR(20), IZAHAT NVARCHAR(10), DEPO NVARCHAR(10));

-- The central server's permissions.
CREATE TABLE aEmirForms (Modul NVARCHAR(30), Form NVARCHAR(60), Aciklama NVARCHAR(60), DefaultYetki INT);
CREATE TABLE aPersonelYetki (PersonelNo INT, Form NVARCHAR(60), Yetki INT);
