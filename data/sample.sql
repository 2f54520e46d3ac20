-- Sample source data for talneRio: a small clinic database set, loaded into the source server.
-- Every database is in euckr, as the conversion reads the exported files as EUC-KR.
-- Personal-number columns hold ENCODE(value, the program's DECODE password), since setup 171 is 'Y'.

CREATE DATABASE IF NOT EXISTS test;

DROP DATABASE IF EXISTS cs2002;
CREATE DATABASE cs2002 CHARACTER SET euckr;
USE cs2002;

-- 환경설정: 021/022 청구, 023 한방진료, 025/026 한방청구, 027 진료 폴더, 171 개인정보 암호화
CREATE TABLE setup (
  su_kwamok CHAR(2) NOT NULL,
  su_no CHAR(3) NOT NULL,
  su_value VARCHAR(50) NOT NULL DEFAULT '',
  PRIMARY KEY (su_kwamok, su_no)
);
INSERT INTO setup VALUES
  ('00', '021', 'chung'), ('00', '022', 'disk'), ('00', '023', 'hanjinryo'),
  ('00', '025', 'hanchung'), ('00', '026', 'handisk'), ('00', '027', 'jinryo'),
  ('00', '171', 'Y'), ('01', '001', '내과 설정');

-- 사업자 01: 양방, 사업자 02: 한방 (과목 80번대)
CREATE TABLE doctor (
  doctor_id CHAR(3) NOT NULL,
  doctor_name VARCHAR(20) NOT NULL,
  doctor_saup CHAR(2) NOT NULL,
  doctor_kwamok CHAR(2) NOT NULL,
  PRIMARY KEY (doctor_id),
  INDEX doctor_saup (doctor_saup, doctor_kwamok)
);
INSERT INTO doctor VALUES
  ('D01', '김내과', '01', '01'), ('D02', '이외과', '01', '10'), ('D03', '박한의', '02', '80');

-- 인적: 접수 환자
CREATE TABLE wj (
  wj_chart CHAR(8) NOT NULL,
  wj_name VARCHAR(20) NOT NULL,
  wj_jumin VARBINARY(13) NOT NULL DEFAULT '',
  wj_fymd CHAR(8) NOT NULL DEFAULT '',
  PRIMARY KEY (wj_chart)
);
INSERT INTO wj VALUES
  ('00000001', '홍길동', ENCODE('8001011234567', 'YOUR_DECODE_PASSWORD'), '20251103'),
  ('00000002', '성춘향', ENCODE('9205152345678', 'YOUR_DECODE_PASSWORD'), '20251215'),
  ('00000003', '이몽룡', ENCODE('8807071234561', 'YOUR_DECODE_PASSWORD'), '17000101'),
  ('00000004', '임꺽정', ENCODE('7503031234562', 'YOUR_DECODE_PASSWORD'), '');

-- 기타 (분류되지 않은 테이블): the auto-increment column is not first in the primary key
CREATE TABLE memo (
  memo_chart CHAR(8) NOT NULL,
  memo_no INT NOT NULL AUTO_INCREMENT,
  memo_ymd CHAR(8) NOT NULL,
  memo_text VARCHAR(100) NOT NULL,
  memo_cnt INT NOT NULL DEFAULT 0,
  memo_etc VARCHAR(20) NULL,
  PRIMARY KEY (memo_chart, memo_no),
  INDEX memo_ymd (memo_ymd)
) ENGINE=MyISAM;
INSERT INTO memo (memo_chart, memo_ymd, memo_text) VALUES
  ('00000001', '20251103', '첫 방문 메모'), ('00000001', '20251201', '재방문'), ('00000002', '20251215', '감기');

-- never listed
CREATE TABLE uplist (up_no INT NOT NULL, PRIMARY KEY (up_no));
INSERT INTO uplist VALUES (1);

-- 변경: an empty basic table is only marked when converted
CREATE TABLE bc (bc_code CHAR(5) NOT NULL, bc_name VARCHAR(30) NOT NULL, PRIMARY KEY (bc_code));

-- 기간: 월별 처치 테이블과 기간 테이블
CREATE TABLE ch202401 (ch_chart CHAR(8) NOT NULL, ch_ymd CHAR(8) NOT NULL, ch_memo VARCHAR(50) NOT NULL, PRIMARY KEY (ch_chart, ch_ymd));
INSERT INTO ch202401 VALUES ('00000001', '20240105', '지난 처치');
CREATE TABLE ch202511 LIKE ch202401;
INSERT INTO ch202511 VALUES ('00000001', '20251103', '혈압 측정'), ('00000002', '20251120', '주사');
CREATE TABLE ch202512 LIKE ch202401;
INSERT INTO ch202512 VALUES ('00000001', '20251201', '드레싱'), ('00000002', '20251215', '물리치료'), ('00000002', '20251230', '상담');
CREATE TABLE ct (ct_no INT NOT NULL, ct_ymd CHAR(8) NOT NULL, ct_memo VARCHAR(50) NOT NULL, PRIMARY KEY (ct_no));
INSERT INTO ct VALUES (1, '20251110', '상담 1'), (2, '20251210', '상담 2');

-- 진료 (사업자 01: jinryo01, 사업자 02 한방: hanjinryo02)
DROP DATABASE IF EXISTS jinryo01;
CREATE DATABASE jinryo01 CHARACTER SET euckr;
CREATE TABLE jinryo01.jr202511 (jr_key CHAR(12) NOT NULL, jr_ymd CHAR(8) NOT NULL, jr_chart CHAR(8) NOT NULL, jr_memo VARCHAR(50) NOT NULL, PRIMARY KEY (jr_key));
INSERT INTO jinryo01.jr202511 VALUES ('000000010001', '20251103', '00000001', '초진');
CREATE TABLE jinryo01.jr202512 LIKE jinryo01.jr202511;
INSERT INTO jinryo01.jr202512 VALUES ('000000010002', '20251201', '00000001', '재진'), ('000000020001', '20251215', '00000002', '초진');
CREATE TABLE jinryo01.jy202512 (jy_chart CHAR(8) NOT NULL, jy_ymd CHAR(8) NOT NULL, jy_memo VARCHAR(50) NOT NULL, PRIMARY KEY (jy_chart, jy_ymd));
INSERT INTO jinryo01.jy202512 VALUES ('00000001', '20251201', '예약'), ('00000002', '20251215', '예약 변경');

DROP DATABASE IF EXISTS hanjinryo02;
CREATE DATABASE hanjinryo02 CHARACTER SET euckr;
CREATE TABLE hanjinryo02.jr202512 LIKE jinryo01.jr202511;
INSERT INTO hanjinryo02.jr202512 VALUES ('000000030001', '20251210', '00000003', '침 치료');

-- 청구 (사업자 01: chung01, disk01; 사업자 02 한방: hanchung02, handisk02)
DROP DATABASE IF EXISTS chung01;
CREATE DATABASE chung01 CHARACTER SET euckr;
CREATE TABLE chung01.cjr202512 (cjr_key CHAR(12) NOT NULL, jr_ymd CHAR(8) NOT NULL, cjr_amount INT NOT NULL DEFAULT 0, cjr_memo VARCHAR(50) NOT NULL, PRIMARY KEY (cjr_key));
INSERT INTO chung01.cjr202512 VALUES ('000000010002', '20251201', 12000, '외래 청구'), ('000000020001', '20251215', 8500, '외래 청구');

DROP DATABASE IF EXISTS disk01;
CREATE DATABASE disk01 CHARACTER SET euckr;
CREATE TABLE disk01.ckb202512 (kb_key CHAR(12) NOT NULL, kb_ymd CHAR(8) NOT NULL, kb_memo VARCHAR(50) NOT NULL, PRIMARY KEY (kb_key));
INSERT INTO disk01.ckb202512 VALUES ('000000010002', '20251201', '청구 송신');

DROP DATABASE IF EXISTS hanchung02;
CREATE DATABASE hanchung02 CHARACTER SET euckr;
CREATE TABLE hanchung02.cjr202512 LIKE chung01.cjr202512;
INSERT INTO hanchung02.cjr202512 VALUES ('000000030001', '20251210', 15000, '한방 청구');

DROP DATABASE IF EXISTS handisk02;
CREATE DATABASE handisk02 CHARACTER SET euckr;
CREATE TABLE handisk02.ckb202511 LIKE disk01.ckb202512;
INSERT INTO handisk02.ckb202511 VALUES ('000000030000', '20251120', '한방 송신');

-- EMR: 기본 (emrchart) and 서식 (emrchartforms, emrf0001 day by day)
DROP DATABASE IF EXISTS emr;
CREATE DATABASE emr CHARACTER SET euckr;
CREATE TABLE emr.emrchart (ec_no INT NOT NULL AUTO_INCREMENT, ec_chart CHAR(8) NOT NULL, ec_text TEXT, PRIMARY KEY (ec_no));
INSERT INTO emr.emrchart (ec_chart, ec_text) VALUES ('00000001', '두통 호소'), ('00000002', '기침, 발열');
CREATE TABLE emr.emrchartforms (ecf_no INT NOT NULL, ecf_ymd CHAR(8) NOT NULL, ecf_name VARCHAR(50) NOT NULL, PRIMARY KEY (ecf_no));
INSERT INTO emr.emrchartforms VALUES (1, '20251201', '초진 기록지'), (2, '20251215', '경과 기록지');
CREATE TABLE emr.emrf0001 (emrf_no INT NOT NULL, emrf_ymd CHAR(8) NOT NULL, emrf_text VARCHAR(100) NOT NULL, PRIMARY KEY (emrf_no));
INSERT INTO emr.emrf0001 VALUES (1, '20251201', '혈압 120/80'), (2, '20251201', '맥박 72'), (3, '20251202', '체온 36.5'), (4, '20251204', '체중 60kg');

-- 검진, ERP
DROP DATABASE IF EXISTS exam;
CREATE DATABASE exam CHARACTER SET euckr;
CREATE TABLE exam.examresult (er_no INT NOT NULL, er_chart CHAR(8) NOT NULL, er_result VARCHAR(50) NOT NULL, PRIMARY KEY (er_no));
INSERT INTO exam.examresult VALUES (1, '00000001', '정상'), (2, '00000002', '재검 필요');

DROP DATABASE IF EXISTS stat;
CREATE DATABASE stat CHARACTER SET euckr;
CREATE TABLE stat.statmonth (sm_ym CHAR(6) NOT NULL, sm_total INT NOT NULL DEFAULT 0, sm_memo VARCHAR(50) NULL, PRIMARY KEY (sm_ym));
INSERT INTO stat.statmonth VALUES ('202511', 120, '11월 매출'), ('202512', 135, '12월 매출');

-- ERP 일별 집계: enough tables that a user can stop a conversion of everything in time
DELIMITER //
FOR d IN 1 .. 40 DO
  EXECUTE IMMEDIATE CONCAT('CREATE TABLE stat.statday', LPAD(d, 2, '0'), ' (sd_no INT NOT NULL, sd_memo VARCHAR(50) NOT NULL, PRIMARY KEY (sd_no))');
  EXECUTE IMMEDIATE CONCAT('INSERT INTO stat.statday', LPAD(d, 2, '0'), ' VALUES (1, ''오전 매출''), (2, ''오후 매출'')');
END FOR //
DELIMITER ;
