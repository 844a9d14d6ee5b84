-- Sample shop data for the tests and for trying the programs: sqlite3 bin/aio.db < sample.sql
-- (after Menu has created the tables). Dates are relative to today.
insert into m_kbn_name (kbn_code, name_code, name, value1, value2, value3, value4, value5, value6) values
 ('000', '001', '取引先', null, null, null, null, 'リードタイム', '部署'),
 ('000', '004', '発注部門', '部門', null, null, null, null, '必要在庫日数'),
 ('001', 'S01', '青果卸', null, null, null, null, '2', '青果課'),
 ('001', 'S02', '日配卸', null, null, null, null, '1', null),
 ('010', '01', '中央店', '東京都千代田区1-1', 'ビル1F', '株式会社サンプル', '03-0000-0000', '03-0000-0001', null),
 ('004', '010', '青果', '010', null, null, null, null, null),
 ('004', '020', '日配', '020', null, null, null, null, null),
 ('007', '01', '特売', '3', '2', null, null, null, null),
 ('007', '02', '雨天', '5', '2', null, null, null, null),
 ('008', '01', '欠品', '6', '1', null, null, null, null),
 ('009', '01', '追加', '4', '1', null, null, null, null);
insert into m_item (jan_code, eos_code, item_name, item_std, bumon_code, class_code, seller_code, buy_unit_price, sell_unit_price,
  order_unit, quantity_in_box, quantity_per_order_unit, interval_type, interval_value, require_stock, stop_order_flg) values
 ('4901234567894', '1001', 'りんご', '1個', '010', '01', 'S01', 80, 120, 'ケース', null, 6, 1, 1, 2, 0),
 ('4909876543214', '1002', 'みかん', '1袋', '010', '01', 'S01', 200, 298, 'ケース', null, 4, 1, 1, null, 0),
 ('49123456', '2001', '牛乳', '1L', '020', '02', 'S02', 150, 198, 'ケース', null, 12, 1, 1, 3, 0);
insert into t_sell (jan_code, sell_date, quantity, sell_price)
 select '4901234567894', date('now', '-' || n || ' day'), 10 + n % 3, (10 + n % 3) * 120 from
 (select 1 n union select 2 union select 3 union select 4 union select 5 union select 6 union select 7
  union select 8 union select 9 union select 10 union select 11 union select 12 union select 13 union select 14);
insert into t_sell (jan_code, sell_date, quantity, sell_price) values
 ('4909876543214', date('now', '-1 day'), 5, 1490), ('4909876543214', date('now', '-2 day'), 3, 894),
 ('49123456', date('now', '-1 day'), 20, 3960);
insert into t_stock (jan_code, eos_code, quantity, insert_datetime) values
 ('4901234567894', '1001', 25, datetime('now', 'localtime', 'start of day', '-3 day'));
insert into t_order_history (jan_code, eos_code, order_date, arrive_plan_date, order_kbn, order_quantity) values
 ('4901234567894', '1001', strftime('%Y%m%d', 'now', '-4 day'), strftime('%Y%m%d', 'now', '-2 day'), '1', 2);
