-- The program's tables (MariaDB). Text columns are never NULL; dates are yyyyMMdd text.
-- Vaccinations registered or waiting to be sent (sendyon 'N').
CREATE TABLE IF NOT EXISTS irinfo (
  chart VARCHAR(200) NOT NULL DEFAULT '',
  jdate VARCHAR(200) NOT NULL DEFAULT '',
  jinchal VARCHAR(200) NOT NULL DEFAULT '',
  pperid VARCHAR(200) NOT NULL DEFAULT '',
  pname VARCHAR(200) NOT NULL DEFAULT '',
  hperid VARCHAR(200) NOT NULL DEFAULT '',
  hname VARCHAR(200) NOT NULL DEFAULT '',
  rela VARCHAR(200) NOT NULL DEFAULT '',
  ptelno1 VARCHAR(200) NOT NULL DEFAULT '',
  ptelno2 VARCHAR(200) NOT NULL DEFAULT '',
  ptelno3 VARCHAR(200) NOT NULL DEFAULT '',
  plno VARCHAR(200) NOT NULL DEFAULT '',
  padd1 VARCHAR(200) NOT NULL DEFAULT '',
  padd2 VARCHAR(200) NOT NULL DEFAULT '',
  email VARCHAR(200) NOT NULL DEFAULT '',
  write_gcode VARCHAR(200) NOT NULL DEFAULT '',
  mphone1 VARCHAR(200) NOT NULL DEFAULT '',
  mphone2 VARCHAR(200) NOT NULL DEFAULT '',
  mphone3 VARCHAR(200) NOT NULL DEFAULT '',
  hospi_name VARCHAR(200) NOT NULL DEFAULT '',
  babygubun VARCHAR(200) NOT NULL DEFAULT '',
  birthday VARCHAR(200) NOT NULL DEFAULT '',
  last_update VARCHAR(200) NOT NULL DEFAULT '',
  pinfousedyon VARCHAR(200) NOT NULL DEFAULT '',
  vcncode VARCHAR(200) NOT NULL DEFAULT '',
  vdate VARCHAR(200) NOT NULL DEFAULT '',
  vkind VARCHAR(200) NOT NULL DEFAULT '',
  vacode VARCHAR(200) NOT NULL DEFAULT '',
  vendorcode VARCHAR(200) NOT NULL DEFAULT '',
  lotno VARCHAR(200) NOT NULL DEFAULT '',
  lopperid VARCHAR(200) NOT NULL DEFAULT '',
  aname VARCHAR(200) NOT NULL DEFAULT '',
  amethod VARCHAR(200) NOT NULL DEFAULT '',
  apart VARCHAR(200) NOT NULL DEFAULT '',
  volumn VARCHAR(200) NOT NULL DEFAULT '',
  p_age VARCHAR(200) NOT NULL DEFAULT '',
  p_month VARCHAR(200) NOT NULL DEFAULT '',
  doctor_name VARCHAR(200) NOT NULL DEFAULT '',
  billyon VARCHAR(200) NOT NULL DEFAULT '',
  vaname VARCHAR(200) NOT NULL DEFAULT '',
  vendorname VARCHAR(200) NOT NULL DEFAULT '',
  unit VARCHAR(200) NOT NULL DEFAULT '',
  sendyon VARCHAR(200) NOT NULL DEFAULT '',
  revcnyon VARCHAR(200) NOT NULL DEFAULT '',
  prev_pperid VARCHAR(200) NOT NULL DEFAULT '',
  prev_babygubun VARCHAR(200) NOT NULL DEFAULT '',
  prev_hperid VARCHAR(200) NOT NULL DEFAULT ''
) DEFAULT CHARSET=utf8mb4;
-- Vaccines and their doses; gubun 'D' hides a row.
CREATE TABLE IF NOT EXISTS irpckind (
  vcncode VARCHAR(200) NOT NULL DEFAULT '',
  vcntime VARCHAR(200) NOT NULL DEFAULT '',
  vcnname VARCHAR(200) NOT NULL DEFAULT '',
  gubun VARCHAR(200) NOT NULL DEFAULT ''
) DEFAULT CHARSET=utf8mb4;
-- Lot numbers, by the check-up code (usrcode) and the vaccine code.
CREATE TABLE IF NOT EXISTS irlotno (
  usrcode VARCHAR(200) NOT NULL DEFAULT '',
  vcncode VARCHAR(200) NOT NULL DEFAULT '',
  lotno VARCHAR(200) NOT NULL DEFAULT '',
  lopperid VARCHAR(200) NOT NULL DEFAULT '',
  vacode VARCHAR(200) NOT NULL DEFAULT '',
  vaname VARCHAR(200) NOT NULL DEFAULT '',
  vendorcode VARCHAR(200) NOT NULL DEFAULT '',
  vendorname VARCHAR(200) NOT NULL DEFAULT '',
  unit VARCHAR(200) NOT NULL DEFAULT ''
) DEFAULT CHARSET=utf8mb4;
-- Check-up codes and their registry vaccine codes.
CREATE TABLE IF NOT EXISTS kt (
  kt_code VARCHAR(200) NOT NULL DEFAULT '',
  kt_kita VARCHAR(200) NOT NULL DEFAULT ''
) DEFAULT CHARSET=utf8mb4;
-- Doctors, with the dates they start (doctor_ymd) and stop (doctor_jungji, '' while active).
CREATE TABLE IF NOT EXISTS doctor (
  doctor_code VARCHAR(200) NOT NULL DEFAULT '',
  doctor_name VARCHAR(200) NOT NULL DEFAULT '',
  doctor_ymd VARCHAR(200) NOT NULL DEFAULT '',
  doctor_jungji VARCHAR(200) NOT NULL DEFAULT ''
) DEFAULT CHARSET=utf8mb4;
-- Postal codes and their place names.
CREATE TABLE IF NOT EXISTS pt (
  pt_post VARCHAR(200) NOT NULL DEFAULT '',
  pt_myung VARCHAR(200) NOT NULL DEFAULT ''
) DEFAULT CHARSET=utf8mb4;
-- Patients, one row a chart; birthday is the first seven digits of jumin.
CREATE TABLE IF NOT EXISTS wj (
  chart VARCHAR(200) NOT NULL DEFAULT '',
  jumin VARCHAR(200) NOT NULL DEFAULT '',
  suname VARCHAR(200) NOT NULL DEFAULT '',
  wj9 VARCHAR(200) NOT NULL DEFAULT '',
  wj10 VARCHAR(200) NOT NULL DEFAULT '',
  tel VARCHAR(200) NOT NULL DEFAULT '',
  hptel VARCHAR(200) NOT NULL DEFAULT '',
  post VARCHAR(200) NOT NULL DEFAULT '',
  bunji VARCHAR(200) NOT NULL DEFAULT '',
  juso VARCHAR(200) NOT NULL DEFAULT '',
  email VARCHAR(200) NOT NULL DEFAULT '',
  lymd VARCHAR(200) NOT NULL DEFAULT '',
  birthday VARCHAR(200) NOT NULL DEFAULT '',
  PRIMARY KEY (chart)
) DEFAULT CHARSET=utf8mb4;
