-- Sample data to try DordeTra with: customers, stocks with barcodes and prices, price types,
-- depots, currency rates, and the sample user's (PersonelNo 1) permission for the order form.

INSERT INTO tbFirma (sKodu, sAciklama, sFiyatTipi, nOzelIskontosu, bListelendimi) VALUES ('120001', 'Yıldız Market', '1', 0, 0);
INSERT INTO tbFirma (sKodu, sAciklama, sFiyatTipi, nOzelIskontosu, bListelendimi) VALUES ('120002', 'Deniz Gıda Ltd.', '2', 5, 0);
INSERT INTO tbFirma (sKodu, sAciklama, sFiyatTipi, nOzelIskontosu, bListelendimi) VALUES ('320001', 'Anadolu Toptan', 'A', 0, 1);
INSERT INTO tbFirmaHareketi (nHareketID, nFirmaID, dteIslemTarihi, sCariIslem, sAciklama, lBorcTutar, lAlacakTutar) VALUES (1, 1, '12/01/2026', 'FT', 'Devir', 1500, 0);
INSERT INTO tbFirmaHareketi (nHareketID, nFirmaID, dteIslemTarihi, sCariIslem, sAciklama, lBorcTutar, lAlacakTutar) VALUES (2, 1, '12/05/2026', 'TH', 'Tahsilat', 0, 400);

INSERT INTO tbFiyatTipi (sFiyatTipi, sAciklama) VALUES ('1', 'Perakende');
INSERT INTO tbFiyatTipi (sFiyatTipi, sAciklama) VALUES ('2', 'Toptan');
INSERT INTO tbFiyatTipi (sFiyatTipi, sAciklama) VALUES ('3', 'Bayi');
INSERT INTO tbFiyatTipi (sFiyatTipi, sAciklama) VALUES ('A', 'Alış');
INSERT INTO tbFiyatTipi (sFiyatTipi, sAciklama) VALUES ('M', 'Maliyet');
INSERT INTO tbDepo (sDepo, sAciklama) VALUES ('D001', 'Merkez Depo');
INSERT INTO tbDepo (sDepo, sAciklama) VALUES ('D002', 'Mağaza');
INSERT INTO tbDovizKuru (sDovizCinsi, dteKurTarihi, lKur) VALUES ('USD', '12/01/2026', 41.5);
INSERT INTO tbDovizKuru (sDovizCinsi, dteKurTarihi, lKur) VALUES ('USD', '12/14/2026', 42.25);
INSERT INTO tbDovizKuru (sDovizCinsi, dteKurTarihi, lKur) VALUES ('EUR', '12/14/2026', 49.1);

INSERT INTO tbStok (sKodu, sAciklama, sModel, sRenk, sRenkAdi, sBeden, sBarkod, sBirimCinsi1, sBirimCinsi2, nBirimCarpan, nKdvOrani, nIskontoYuzdesi, sDovizCinsi, sSinif5) VALUES ('CAY001', 'Siyah Çay 1 kg', 'CAY', 'SYH', 'Siyah', '', '8690000000011', 'ADET', 'KOLI', 12, 20, 0, '', '');
INSERT INTO tbStok (sKodu, sAciklama, sModel, sRenk, sRenkAdi, sBeden, sBarkod, sBirimCinsi1, sBirimCinsi2, nBirimCarpan, nKdvOrani, nIskontoYuzdesi, sDovizCinsi, sSinif5) VALUES ('SKR002', 'Toz Şeker 5 kg', 'SKR', 'BYZ', 'Beyaz', '', '8690000000028', 'ADET', 'KOLI', 4, 10, 0, '', 'KL');
INSERT INTO tbStok (sKodu, sAciklama, sModel, sRenk, sRenkAdi, sBeden, sBarkod, sBirimCinsi1, sBirimCinsi2, nBirimCarpan, nKdvOrani, nIskontoYuzdesi, sDovizCinsi, sSinif5) VALUES ('KHV003', 'Kahve 250 g', 'KHV', 'KHV', 'Kahverengi', '', '8690000000035', 'ADET', 'KOLI', 24, 20, 0, 'USD', '');
INSERT INTO tbStokBarkodu (nStokID, sBarkod, nKisim, nFirmaID) VALUES (1, '8690000000011', 0, 0);
INSERT INTO tbStokBarkodu (nStokID, sBarkod, nKisim, nFirmaID) VALUES (2, '8690000000028', 0, 0);
INSERT INTO tbStokBarkodu (nStokID, sBarkod, nKisim, nFirmaID) VALUES (3, '8690000000035', 0, 0);
INSERT INTO tbStokFiyati (nStokID, sFiyatTipi, lFiyat) VALUES (1, '1', 240);
INSERT INTO tbStokFiyati (nStokID, sFiyatTipi, lFiyat) VALUES (1, '2', 216);
INSERT INTO tbStokFiyati (nStokID, sFiyatTipi, lFiyat) VALUES (1, '3', 204);
INSERT INTO tbStokFiyati (nStokID, sFiyatTipi, lFiyat) VALUES (1, 'A', 150);
INSERT INTO tbStokFiyati (nStokID, sFiyatTipi, lFiyat) VALUES (1, 'M', 155);
INSERT INTO tbStokFiyati (nStokID, sFiyatTipi, lFiyat) VALUES (2, '1', 220);
INSERT INTO tbStokFiyati (nStokID, sFiyatTipi, lFiyat) VALUES (2, '2', 198);
INSERT INTO tbStokFiyati (nStokID, sFiyatTipi, lFiyat) VALUES (2, 'A', 170);
INSERT INTO tbStokFiyati (nStokID, sFiyatTipi, lFiyat) VALUES (3, '1', 6);
INSERT INTO tbStokFiyati (nStokID, sFiyatTipi, lFiyat) VALUES (3, 'A', 4);
INSERT INTO tbProtokol (sFirmaKodu, sKodu, sFiyatTipi, lFiyat, nKdvOrani, nIskontoYuzdesi1, nIskontoYuzdesi2, nIskontoYuzdesi3, nIskontoYuzdesi4) VALUES ('120002', 'CAY001', 'PR', 200, 20, 10, 5, 0, 0);
INSERT INTO tbStokFisiDetayi (nStokFisiID, sFisTipi, dteFisTarihi, lFisNo, nStokID, sDepo, lGirisMiktar1, lCikisMiktar1) VALUES (1, 'A', '12/02/2026', 1, 1, 'D001', 120, 0);
INSERT INTO tbStokFisiDetayi (nStokFisiID, sFisTipi, dteFisTarihi, lFisNo, nStokID, sDepo, lGirisMiktar1, lCikisMiktar1) VALUES (2, 'S', '12/10/2026', 1, 1, 'D001', 0, 18);

INSERT INTO aEmirForms (Modul, Form, Aciklama, DefaultYetki) VALUES ('Genel', 'frm_tbSiparis', 'Sipariş', 0);
INSERT INTO aPersonelYetki (PersonelNo, Form, Yetki) VALUES (1, 'frm_tbSiparis', 1);
