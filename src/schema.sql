create table glprojects (projcode text, projdesc text);
create table icitems (itemcode text, itemdesc text);
create table icitemgroup (itemgroup text);
create table icitemtype (itemtype text);
create table icitemctrl (ctrlcode text, ctrldesc text);
